Imports Xunit

''' <summary>The Excel and Word exports and the print preview.</summary>
Public Class ExportTests
    ''' <summary>
    ''' Each case is one export trigger. Image buttons post their click coordinates, and hidden
    ''' buttons post their name with an empty value. The file name and content type differ only
    ''' between Excel and Word.
    ''' </summary>
    <Theory>
    <InlineData("btnXls", True, "PrevPendingBills.xls", "application/vnd.ms-excel")>
    <InlineData("hdnExcel", False, "PrevPendingBills.xls", "application/vnd.ms-excel")>
    <InlineData("imgbtnword", True, "PrevPendingBills.doc", "application/vnd.ms-word")>
    <InlineData("hdnWord", False, "PrevPendingBills.doc", "application/vnd.ms-word")>
    Public Sub ExportHoldsTheGridUnderTheHospitalsHeading(ByVal button As String, ByVal image As Boolean, ByVal fileName As String, ByVal contentType As String)
        Dim page As New PageClient
        page.SignIn("U001")
        ' The hidden buttons sit in an UpdatePanel: they must post back in full to carry a file.
        If Not image Then Assert.Matches("_updateControls\(\[[^\]]*\], \[[^\]]*\], \[[^\]]*'" & button & "'", page.Html)
        ' A search runs first, so the grid holds rows such as DI/0001 for the export to carry.
        page.PostBack("btnSearch")
        Dim click As New Dictionary(Of String, String)
        ' A browser posts an image button click as name.x and name.y. PostBack leaves image and
        ' submit inputs out, so the click is added here by hand.
        If image Then click.Add(button & ".x", "5") : click.Add(button & ".y", "5") Else click.Add(button, "")

        ' With an empty event target, the click fields alone pick the button. Html is left as it
        ' was, because the answer is not text/html.
        Dim file = page.PostBack("", click)
        Assert.Equal(fileName, file.Content.Headers.ContentDisposition.FileName)
        Assert.Equal(contentType, file.Content.Headers.ContentType.MediaType)
        Dim text As String = file.Content.ReadAsStringAsync.Result
        Assert.Contains("<b>Green Valley Hospital</b>", text)
        Assert.Contains("12 Lake Road, Kochi", text)
        Assert.Contains("Indent Transaction From " & ScreenTests.Yesterday & " to " & ScreenTests.Today & "</b>", text)
        Assert.Contains(">DI/0001</td>", text)
        Assert.Contains("Printed User : User U001", text)
        ' The file holds the heading and the rendered grid, not the page's form.
        Assert.DoesNotContain("<form", text)
    End Sub

    <Fact>
    Public Sub PrintPreviewRunsOnTheClient()
        Dim page As New PageClient
        page.SignIn("U001")
        ' PostBack never posts submit inputs, so the print button is checked only by its onclick.
        ' It returns PrintPreview's result, so the client script decides whether the postback
        ' happens.
        Assert.Matches("<input [^>]*name=""btnPrint""[^>]*onclick=""return PrintPreview\(\);""", page.Html)
    End Sub
End Class
