Imports System.Net.Http
Imports System.Text
Imports System.Web.Script.Serialization
Imports Xunit

''' <summary>The page methods: PatientNumberConvert and the picking lists.</summary>
Public Class PageMethodTests
    ''' <summary>
    ''' Calls a page method the way the ASP.NET AJAX client does: a JSON body is posted to the page
    ''' path plus "/method". The answer comes back wrapped in the "d" property, which is unwrapped
    ''' here.
    ''' </summary>
    Private Shared Function Invoke(ByVal page As PageClient, ByVal method As String, ByVal json As String) As Object
        Dim response = page.Post(PageClient.PagePath & "/" & method, New StringContent(json, Encoding.UTF8, "application/json"))
        Return New JavaScriptSerializer().DeserializeObject(response.Content.ReadAsStringAsync.Result)("d")
    End Function

    <Fact>
    Public Sub PatientNumberConvertGivesTheRegisteredNumber()
        ' No sign-in here, so PatientNumberConvert is reached without a session.
        Dim page As New PageClient
        ' The padded, lower-case form is expected to find the registered number as it is stored.
        Assert.Equal("PT000123", Invoke(page, "PatientNumberConvert", "{""ptno"": "" pt000123 ""}"))
        ' Digits alone: "123" and the digits of PT000123 give the same whole number once leading
        ' zeros go, so the second query finds it.
        Assert.Equal("PT000123", Invoke(page, "PatientNumberConvert", "{""ptno"": ""123""}"))
        ' No patient's digits give 999, so the answer is the empty string.
        Assert.Equal("", Invoke(page, "PatientNumberConvert", "{""ptno"": ""999""}"))
    End Sub

    <Fact>
    Public Sub PickingListsAnswerFromTheDatabase()
        Dim page As New PageClient
        page.SignIn("U001")
        ' Each row comes back as an array of its columns, code then name. The prefix matches
        ' case-insensitively, and only outlets of the signed-in hospital are searched.
        Dim outlets As Object() = Invoke(page, "GetOutletList", "{""prefix"": ""wa""}")
        Assert.Equal({"OU02", "Ward Store"}, outlets.Single)
        Assert.Empty(Invoke(page, "GetOutletList", "{""prefix"": ""zz""}"))

        ' byAlias true matches on itc_alias, yet the name column still comes back.
        Dim items As Object() = Invoke(page, "GetItemList", "{""prefix"": ""pcm"", ""byAlias"": true}")
        Assert.Equal({"IT001", "PARACETAMOL 500MG TAB", "PCM500"}, items.Single)
        items = Invoke(page, "GetItemList", "{""prefix"": ""nor"", ""byAlias"": false}")
        Assert.Equal("IT003", items.Single()(0))
        Assert.Empty(Invoke(page, "GetItemList", "{""prefix"": ""zz"", ""byAlias"": false}"))
    End Sub
End Class
