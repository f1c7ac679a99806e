Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions

''' <summary>
''' Drives the served page as a browser does: one session's cookies, GET, and postbacks that send
''' the page's own fields back.
''' </summary>
Public Class PageClient
    Public Shared ReadOnly Site As String = If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8090")
    Public Const PagePath As String = "/src/IndentTransactionView.aspx"
    Private ReadOnly _http As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer, .AllowAutoRedirect = False})
    Private _path As String
    ''' <summary>The page last shown.</summary>
    Public Html As String

    Public Function GetResponse(ByVal path As String) As HttpResponseMessage
        Return _http.GetAsync(Site & path).Result
    End Function

    Public Function Post(ByVal path As String, ByVal content As HttpContent) As HttpResponseMessage
        Return _http.PostAsync(Site & path, content).Result
    End Function

    ''' <summary>Opens the page (with query), signs in through the stand-in, and comes back to it.</summary>
    Public Sub SignIn(ByVal userCode As String, Optional ByVal query As String = "")
        Dim login As String = GetResponse(PagePath & query).Headers.Location.OriginalString
        Dim back As HttpResponseMessage = Post(login, New FormUrlEncodedContent(New Dictionary(Of String, String) From {
            {"UserCode", userCode}, {"UserName", "User " & userCode}, {"HoCode", "H001"}}))
        _path = back.Headers.Location.OriginalString
        Html = GetResponse(_path).Content.ReadAsStringAsync.Result
    End Sub

    ''' <summary>
    ''' Posts the form back as the browser does: each field with its value, check boxes only when
    ''' checked, then the changes (Nothing leaves a field out) and the event target.
    ''' </summary>
    Public Function PostBack(ByVal target As String, Optional ByVal changes As Dictionary(Of String, String) = Nothing) As HttpResponseMessage
        Dim fields As New Dictionary(Of String, String)
        For Each input As Match In Regex.Matches(Html, "<input [^>]*>")
            Dim type As String = Attribute(input.Value, "type")
            If type = "submit" OrElse type = "image" OrElse (type = "checkbox" AndAlso Not input.Value.Contains("checked=")) Then Continue For
            fields(Attribute(input.Value, "name")) = If(type = "checkbox", "on", WebUtility.HtmlDecode(Attribute(input.Value, "value")))
        Next
        fields("__EVENTTARGET") = target
        For Each change In If(changes, New Dictionary(Of String, String))
            If change.Value Is Nothing Then fields.Remove(change.Key) Else fields(change.Key) = change.Value
        Next
        Dim response As HttpResponseMessage = Post(_path, New FormUrlEncodedContent(fields))
        If response.Content.Headers.ContentType.MediaType = "text/html" Then Html = response.Content.ReadAsStringAsync.Result
        Return response
    End Function

    ''' <summary>The text of the grid, tags left out and white space folded.</summary>
    Public Function GridText() As String
        Dim grid As String = Regex.Match(Html, "id=""divPatientGrid""(.*?)id=""HdnActualRateParam""", RegexOptions.Singleline).Groups(1).Value
        Return Regex.Replace(WebUtility.HtmlDecode(Regex.Replace(grid, "<[^>]*>", " ")), "\s+", " ")
    End Function

    Public Function Field(ByVal name As String) As String
        Return Attribute(Regex.Match(Html, "<input [^>]*name=""" & name & """[^>]*>").Value, "value")
    End Function

    Private Shared Function Attribute(ByVal tag As String, ByVal name As String) As String
        Return Regex.Match(tag, "\s" & name & "=""([^""]*)""").Groups(1).Value
    End Function
End Class
