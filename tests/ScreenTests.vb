Imports System.Globalization
Imports System.Net
Imports Xunit

''' <summary>Opening the screen, clearing it, and opening it from another screen.</summary>
Public Class ScreenTests
    ''' <summary>
    ''' Both dates are built in dd/MM/yyyy with the invariant culture, the form the page fills its
    ''' date fields with, so the test host's culture cannot change them.
    ''' </summary>
    Friend Shared ReadOnly Yesterday As String = Date.Today.AddDays(-1).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
    Friend Shared ReadOnly Today As String = Date.Today.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)

    <Fact>
    Public Sub OpenSendsToSignInThenShowsTheDefaults()
        Dim page As New PageClient
        ' PageClient follows no redirects, so the 302 itself is checked. HttpUtility.UrlEncode
        ' writes the slashes of the page path as lower-case %2f.
        Dim response = page.GetResponse(PageClient.PagePath)
        Assert.Equal(HttpStatusCode.Found, response.StatusCode)
        Assert.Equal("/stubs/Login.aspx?ReturnUrl=%2fsrc%2fIndentTransactionView.aspx", response.Headers.Location.OriginalString)

        page.SignIn("U001")
        Assert.Equal(Yesterday, page.Field("txtFDate"))
        Assert.Equal(Today, page.Field("txtTDate"))
        ' All five transaction types start ticked.
        For Each box In {"chkDI", "chkSCon", "chkDam", "chkSAdj", "chkSRet"}
            Assert.Matches("name=""" & box & """[^>]*checked=""checked""", page.Html)
        Next
        ' With no search yet, the grid shows its header and then the empty-data text, and no Rate
        ' column appears before Selling Rate.
        Assert.Contains("Sl# Doc# Doc Date Transaction Type Alias Item Qty Loose Batch Selling Rate Remarks No Data Found.", page.GridText)
        ' For U001 the flag is Y, while for U002 in ClearRestoresTheDefaults it is N.
        Assert.Equal("Y", page.Field("HdnActualRateParam"))
        Assert.Contains("$('.hid').hide();", page.Html)
        Assert.Contains("FromDatePicker();", page.Html)
    End Sub

    <Fact>
    Public Sub ClearRestoresTheDefaults()
        Dim page As New PageClient
        page.SignIn("U002")
        ' With Department Issue unticked, the "para" prefix still leaves the store return of that
        ' item in the grid.
        page.PostBack("btnSearch", New Dictionary(Of String, String) From {{"txtItem", "para"}, {"chkDI", Nothing}})
        Assert.Contains("SRET/0001", page.GridText)

        ' Clear has to undo the item filter, the unticked box, the dates and the grid.
        page.PostBack("btnClear")
        Assert.Equal("", page.Field("txtItem"))
        Assert.Matches("name=""chkDI""[^>]*checked=""checked""", page.Html)
        Assert.Equal(Yesterday, page.Field("txtFDate"))
        Assert.Contains("No Data Found.", page.GridText)
        ' U002 still gets N after Clear.
        Assert.Equal("N", page.Field("HdnActualRateParam"))
    End Sub

    <Fact>
    Public Sub ClearFromPatientSearchTakesAYearAndLeavesTheRestToTheClient()
        Dim page As New PageClient
        ' Opened with CallFrom=PatientSearch, Clear sets the From date back a year rather than a
        ' day and writes Clear(); for the browser to run.
        page.SignIn("U001", "?CallFrom=PatientSearch")
        ' The outlet is filled before Clear to show that Clear empties it.
        page.PostBack("btnClear", New Dictionary(Of String, String) From {{"txtOutlet", "Main Pharmacy"}, {"hdnOuCode", "OU01"}})
        Assert.Equal(Date.Today.AddYears(-1).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture), page.Field("txtFDate"))
        Assert.Equal(Today, page.Field("txtTDate"))
        Assert.Equal("", page.Field("txtOutlet"))
        Assert.Contains("Clear();", page.Html)
    End Sub

    <Fact>
    Public Sub OpenedFromAnotherScreenKeepsToItsOutlet()
        Dim page As New PageClient
        ' CallFrom=Indent with OuCode opens already searched, with only that outlet's rows.
        page.SignIn("U001", "?CallFrom=Indent&OuCode=OU02")
        Assert.Equal(Yesterday, page.Field("txtFDate"))
        Assert.Contains("Outlet : Ward Store Transaction : DEPARTMENT ISSUE", page.GridText)
        Assert.DoesNotContain("Main Pharmacy", page.GridText)

        ' A later search still keeps to OU02, though the changes post no outlet.
        page.PostBack("btnSearch", New Dictionary(Of String, String) From {{"txtFDate", Yesterday}, {"txtTDate", Today}})
        Assert.Contains("Outlet : Ward Store", page.GridText)
        Assert.DoesNotContain("Main Pharmacy", page.GridText)
    End Sub
End Class
