Imports System.Globalization
Imports Xunit

''' <summary>The search: its grid, its filters and the checks that stop it.</summary>
Public Class SearchTests
    ''' <summary>
    ''' Shared with ScreenTests, so both classes compare against the same day strings.
    ''' </summary>
    Private Shared ReadOnly Yesterday As String = ScreenTests.Yesterday
    Private Shared ReadOnly Today As String = ScreenTests.Today

    <Fact>
    Public Sub SearchGroupsByOutletAndTransactionWithTheRateForTheRightOnly()
        Dim page As New PageClient
        page.SignIn("U001")
        ' Default search: yesterday to today, all five types ticked, every outlet.
        page.PostBack("btnSearch")
        ' GridText strips tags and folds white space, so each assert reads the grid cells as one
        ' line of words.
        Dim grid As String = page.GridText
        ' U001 holds the rate right, so both Rate (8.000, three places) and Selling Rate (10.00,
        ' two places) show. Rows group by outlet, then by transaction, and Sl# starts again at 1
        ' in each group.
        Assert.Contains("Outlet : Main Pharmacy Transaction : DAMAGE ENTRY Sl# Doc# Doc Date Transaction Type Alias Item Qty Loose Batch Rate Selling Rate Remarks " &
                        "1 DE/0001 " & Today & " 11:00 AM Damage GLV7 Surgical Gloves Size 7 1 0 B404 8.000 10.00 Torn pack Transaction : DEPARTMENT ISSUE", grid)
        ' Within a group, rows run by doc date and time. Item names show in title case, while the
        ' item list gives them in upper case.
        Assert.Contains("1 DI/0001 " & Yesterday & " 10:30 AM Issue PCM500 Paracetamol 500Mg Tab 10 0 B101 12.500 15.75 To ward 3 " &
                        "2 DI/0002 " & Today & " 09:15 AM Issue AMX250 Amoxicillin 250Mg Cap 5 2 B202 30.250 42.00 " &
                        "3 DI/0005 " & Today & " 04:00 PM", grid)
        ' Each transaction group opens with its own header row before its first row.
        Assert.Contains("Selling Rate Remarks 1 CON/0001 " & Yesterday & " 02:30 PM Consumption", grid)
        Assert.Contains("Outlet : Ward Store Transaction : DEPARTMENT ISSUE", grid)
        Assert.Contains("Outlet : Children's Ward Transaction : STOCK ADJUSTMENT", grid)
        ' Groups follow outlet names in order, so every group of Main Pharmacy comes before Ward
        ' Store's first.
        Assert.True(grid.IndexOf("Transaction : STOCK CONSUMPTION") < grid.IndexOf("Outlet : Ward Store"))
        ' Once rows are shown, the page reveals the .hid elements that open with them hidden.
        Assert.Contains("$('.hid').show();", page.Html)

        ' A second client carries its own cookies and so its own session, letting another user
        ' sign in alongside.
        Dim other As New PageClient
        other.SignIn("U002")
        other.PostBack("btnSearch")
        ' U002 lacks the right, so the same damage row shows the selling rate alone, with no Rate
        ' column.
        Assert.Contains("Batch Selling Rate Remarks 1 DE/0001 " & Today & " 11:00 AM Damage GLV7 Surgical Gloves Size 7 1 0 B404 10.00 Torn pack", other.GridText)
    End Sub

    <Fact>
    Public Sub SearchKeepsToTheTypesDatesOutletAndItem()
        Dim page As New PageClient
        page.SignIn("U002")
        ' Ten days back reaches rows that the default From date, yesterday, leaves out.
        Dim tenDaysAgo As String = Date.Today.AddDays(-10).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)

        ' Department Issue and Store Return of the outlet picked, over ten days.
        page.PostBack("btnSearch", New Dictionary(Of String, String) From {{"chkSCon", Nothing}, {"chkDam", Nothing}, {"chkSAdj", Nothing},
            {"txtFDate", tenDaysAgo}, {"txtOutlet", "Ward Store"}, {"hdnOuCode", "OU02"}})
        ' DocNumbers sorts what it finds, so only the set of rows is compared: the picked outlet's
        ' DI and SRET rows in range.
        Assert.Equal({"DI/0003", "SRET/0001"}, DocNumbers(page.GridText))

        ' One whole day.
        page.PostBack("btnSearch", New Dictionary(Of String, String) From {{"chkSCon", "on"}, {"chkDam", "on"}, {"chkSAdj", "on"},
            {"txtFDate", tenDaysAgo}, {"txtTDate", tenDaysAgo}, {"txtOutlet", ""}})
        ' From and To on the same day still take in the whole day, because the query ends at the
        ' following midnight.
        Assert.Equal({"DI/0004"}, DocNumbers(page.GridText))

        ' Name and alias prefixes.
        page.PostBack("btnSearch", New Dictionary(Of String, String) From {{"txtFDate", Yesterday}, {"txtTDate", Today}, {"txtItem", "para"}, {"txtItemAlias", "pcm"}})
        ' The name prefix and the alias prefix must both hold, case ignored.
        Assert.Equal({"DI/0001", "DI/0005", "SRET/0001"}, DocNumbers(page.GridText))

        ' An item picked from its list matches by its code alone.
        page.PostBack("btnSearch", New Dictionary(Of String, String) From {{"txtItem", "NORMAL SALINE"}, {"txtItemAlias", "X"}, {"hdnItemCode", "IT003"}})
        ' "X" as an alias prefix would match none of these rows, yet they come back, so a set
        ' hdnItemCode wins over the typed text.
        Assert.Equal({"CON/0001", "DI/0003"}, DocNumbers(page.GridText))
    End Sub

    <Fact>
    Public Sub ChecksStopTheSearchWithAWarning()
        Dim page As New PageClient
        page.SignIn("U001")
        ' Each entry pairs a warning with the changes that cause it. PostBack sends the fields of
        ' the page last shown, so changes carry from one check to the next, and each entry undoes
        ' what the one before set. The From date, for example, stays Today from the third check
        ' onward.
        Dim warnings As New Dictionary(Of String, Dictionary(Of String, String)) From {
            {"Enter From Date", New Dictionary(Of String, String) From {{"txtFDate", ""}}},
            {"Error in From Date", New Dictionary(Of String, String) From {{"txtFDate", "31/02/2026"}}},
            {"From Date should be greater than To Date", New Dictionary(Of String, String) From {{"txtFDate", Today}, {"txtTDate", Yesterday}}},
            {"Please select outlet from the list", New Dictionary(Of String, String) From {{"txtTDate", Today}, {"txtOutlet", "Main"}, {"hdnOuCode", ""}}},
            {"No Data found", New Dictionary(Of String, String) From {{"txtOutlet", ""}, {"txtItem", "zzz"}}},
            {"Select Any Transaction", New Dictionary(Of String, String) From {{"chkDI", Nothing}, {"chkSCon", Nothing}, {"chkDam", Nothing}, {"chkSAdj", Nothing}, {"chkSRet", Nothing}}}}
        For Each warning In warnings
            page.PostBack("btnSearch", warning.Value)
            ' A check that stops the search shows its warning through ShowError in the page's
            ' script.
            Assert.Contains("ShowError('Warning','" & warning.Key & "');", page.Html)
            ' After an empty result, the page empties the item field and shows the empty grid.
            If warning.Key = "No Data found" Then
                Assert.Contains("No Data Found.", page.GridText)
                Assert.Equal("", page.Field("txtItem"))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Picks every doc number (capital letters, a slash, four digits) out of the grid text and
    ''' sorts them, so a test compares which rows came back and not their order.
    ''' </summary>
    Private Shared Function DocNumbers(ByVal grid As String) As String()
        Return Text.RegularExpressions.Regex.Matches(grid, "[A-Z]+/\d{4}").Cast(Of Text.RegularExpressions.Match).Select(Function(m) m.Value).OrderBy(Function(d) d).ToArray
    End Function
End Class
