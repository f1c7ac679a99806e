' Renders an inventory transaction report for outlets over a date range, filtered by transaction
' type, outlet and item, and exports it to Excel or Word. Page_Load checks the session and loads
' the user's rate-viewing right into HdnActualRateParam before anything renders. LoadGrid
' validates the filters, fetches rows through IndentBLL and builds one HTML table grouped by
' outlet and then by transaction, storing it in divPatientGrid and ViewState. The export handlers
' read that same divPatientGrid markup back on a later postback and stream it with a hospital
' heading and a footer. Shared web methods supply the client-side picking lists and a patient
' number conversion.
Imports System.Text
Imports System.Data
Imports System.IO
Imports System.Reflection
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Cylaza.Sysatro.CAS.Core
Imports Cylaza.Sysatro.CAS.Domain
Imports Cylaza.Sysatro.CAS.SqlDataLayer
Imports System.Web.Services

Public Class IndentTransactionView
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Shared helper used throughout the page for registering client scripts, writing log entries
    ''' and parsing dates.
    ''' </summary>
    Private _genFun As New GenFunction
    ''' <summary>
    ''' Runs the session check and LoadRights on every request, postbacks included, so
    ''' HdnActualRateParam holds the current right before any later handler calls LoadGrid.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim genFun = New GenFunction()
        genFun.CheckSession()
        LoadRights()
        If Not IsPostBack Then
            Dim Scheduler As New ScheduleBLL
            Dim dtDoc As New DataTable
            Dim appointmentBLL As New AppointmentBLL
            Dim doctorBLL As New DoctorBLL
            Dim dtdpl As New DataTable
            Dim SpecialityBLL As New SpecialityBLL
            Dim Criteria As New Criteria
            Dim SalutationBLL As New SalutationBLL
            Try
                If Not IsPostBack Then

                    _genFun.RunScript(Me, "$('.hid').hide();", True)
                    ' The default range runs from yesterday to today. Invariant culture keeps the
                    ' dd/MM/yyyy text in the exact form that LoadGrid later parses with
                    ' ConvertToDate.
                    txtFDate.Value = Date.Now.AddDays(-1).ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
                    txtTDate.Value = Date.Now.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
                    ' A non-empty CallFrom value loads the report at once in "Inner" mode, which
                    ' skips the checkbox-based type section of LoadGrid. Without it the page opens
                    ' with only the empty column header table.
                    If Not (IsNothing(Request("CallFrom"))) AndAlso Request("CallFrom").Length > 0 Then
                        LoadGrid("Inner")
                    Else
                        ShowEmptyData()
                    End If

                End If
            Catch ex As Exception
                ' Errors are only logged, with the method name and raw URL; the user sees no
                ' message.
                _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            Finally
                dtDoc.Dispose()

                dtdpl.Dispose()

            End Try
        End If
        ' The date picker setup is registered on every request, because a script block registered
        ' through ScriptManager is emitted only into the response being built.
        RunScript("FromDatePicker();", True)
        RunScript("ToDatePicker();", True)

    End Sub

    ''' <summary>
    ''' Runs LoadGrid in its default mode, so the transaction types come from the five checkboxes.
    ''' </summary>
    Protected Sub btnSearch_ServerClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnSearch.ServerClick
        LoadGrid()
    End Sub

    ''' <summary>
    ''' With a CallFrom value, only "PatientSearch" resets anything: it clears the outlet and sets
    ''' the range to one year back rather than one day. Any other CallFrom value leaves the filters
    ''' and grid as they were. Without CallFrom, every filter returns to its first-load state and
    ''' the grid is emptied.
    ''' </summary>
    Protected Sub btnClear_ServerClick(sender As Object, e As EventArgs) Handles btnClear.ServerClick
        If Not IsNothing(Request("CallFrom")) AndAlso Request("CallFrom").Length > 0 Then
            If Request("CallFrom") = "PatientSearch" Then
                txtOutlet.Value = ""
                txtOutlet.Focus()

                RunScript("Clear();", True)

                txtFDate.Value = Date.Now.AddYears(-1).ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
                txtTDate.Value = Date.Now.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
            End If
        Else
            txtOutlet.Value = ""
            divPatientGrid.InnerHtml = ""
            chkDam.Checked = True
            chkDI.Checked = True
            chkSAdj.Checked = True
            chkSCon.Checked = True
            chkSRet.Checked = True
            txtOutlet.Value = ""
            txtItem.Value = ""
            txtItemAlias.Value = ""
            ' The server sets the five checkboxes above; this also checks every element with class
            ' checkboxStyle in the browser.
            _genFun.RunScript(Me, "$('.checkboxStyle').prop('checked', true);", True)
            ' Hides the elements with class hid, which LoadGrid shows only after it has rendered
            ' rows.
            _genFun.RunScript(Me, "$('.hid').hide();", True)
            txtFDate.Value = Date.Now.AddDays(-1).ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
            txtTDate.Value = Date.Now.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
            ShowEmptyData()
        End If

    End Sub
    ''' <summary>
    ''' An empty message clears and hides divMessage. Any other message is shown there and, when
    ''' bAutoHide is True, fades out after 6000 ms.
    ''' </summary>
    Private Sub ShowMessage(ByVal sMessage As String, Optional ByVal bAutoHide As Boolean = True)
        Dim sScript As String
        If sMessage = "" Then
            sScript = "$('#divMessage').html('').hide();"
        Else
            sScript = "$('#divMessage').html('" & sMessage & "');$('#divMessage').show();"
            If bAutoHide Then sScript += "$('#divMessage').delay(6000).fadeOut('slow');"
        End If
        ' The key joins the current second with a Rnd value. ScriptManager drops a second block
        ' that has the same type and key, so two messages in the same second need different random
        ' suffixes to both run.
        ScriptManager.RegisterClientScriptBlock(Page, Me.GetType, DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(500), sScript, True)
    End Sub

    ''' <summary>
    ''' When addScriptTag is True the script is wrapped in a jQuery document-ready callback so it
    ''' runs after the page markup exists. Keys are built the same way as in ShowMessage.
    ''' </summary>
    Private Sub RunScript(ByVal Script As String, Optional ByVal addScriptTag As Boolean = False)
        If addScriptTag Then Script = "$(document).ready(function() {   " & Script & "});"
        ScriptManager.RegisterClientScriptBlock(Page, Me.GetType, DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(1500), Script, True)
    End Sub
    ''' <summary>
    ''' Builds the report. It reads decimal settings, builds a "~"-joined type list from the
    ''' checkboxes, and validates both dates and their order. It then resolves the outlet, adds item
    ''' filters and fetches rows. Each validation failure shows a warning, focuses the offending
    ''' field and returns before any data call, so the grid keeps its previous content. Any
    ''' exception hides the hid elements and is logged.
    ''' </summary>
    Private Sub LoadGrid(Optional ByVal Mode As String = "")
        Dim insuranceBLL As New InsuranceBLL
        Dim DtFrom As Date = New Date()
        Dim DtTo As Date = New Date()
        Dim strData As New DataTable
        Dim strCriteria As String = ""
        Try

            ' ActualDec sets the digits shown for the Rate column and RoundDec the digits for
            ' Selling Rate. For example, a HospitalInventoryDecimal of 3 shows a rate of 12.5 as
            ' 12.500.
            Dim ActualDec As Decimal = CDec(New IndentBLL().GetHospitalSettings.HospitalInventoryDecimal)
            Dim RoundDec As Decimal = CDec(New IndentBLL().GetHospitalSettings.HospitalDecimal)
            Dim outid As String
            Dim StrodocType As String
            ' The OuCode query value is the outlet used when the outlet box is left empty.
            outid = Request("OuCode")
            If Mode.Length > 0 Then

            Else

                ' Codes are appended in the fixed order DI, CON, DE, ADJ, SRET, whatever the
                ' layout of the boxes. For example, checking Dam, DI and SRet gives "DI~DE~SRET".
                ' The length checks keep a leading "~" off the first code.
                If (chkDI.Checked Or chkDam.Checked Or chkSAdj.Checked Or chkSCon.Checked Or chkSRet.Checked) Then
                    StrodocType = ""
                    If chkDI.Checked Then
                        StrodocType = "DI"
                    End If

                    If chkSCon.Checked Then
                        If StrodocType.Length > 0 Then
                            StrodocType = StrodocType & "~CON"
                        Else
                            StrodocType = "CON"
                        End If
                    End If
                    If chkDam.Checked Then
                        If StrodocType.Length > 0 Then
                            StrodocType = StrodocType & "~DE"
                        Else
                            StrodocType = "DE"
                        End If
                    End If
                    If chkSAdj.Checked Then
                        If StrodocType.Length > 0 Then
                            StrodocType = StrodocType & "~ADJ"
                        Else
                            StrodocType = "ADJ"
                        End If

                    End If
                    If chkSRet.Checked Then
                        If StrodocType.Length > 0 Then
                            StrodocType = StrodocType & "~SRET"
                        Else
                            StrodocType = "SRET"
                        End If

                    End If

                Else
                    ' When no type is checked, the load stops with a warning before the dates are
                    ' looked at.
                    _genFun.RunScript(Me, "ShowError('Warning','Select Any Transaction');", True)
                    chkDI.Focus()
                    Return

                End If
            End If

            ' Empty date fields are reported before parsing is tried, so the user gets the more
            ' specific message.
            If txtFDate.Value = "" Then
                _genFun.RunScript(Me, "ShowError('Warning','Enter From Date');", True)
                txtFDate.Focus()
                Return
            ElseIf txtTDate.Value = "" Then
                _genFun.RunScript(Me, "ShowError('Warning','Enter To Date');", True)
                txtTDate.Focus()
                Return
            End If
            ' ConvertToDate fills DtFrom and DtTo through its reference argument. A False result
            ' stops the load.
            If Not _genFun.ConvertToDate(txtFDate.Value, DtFrom, "dd/MM/yyyy") Then
                _genFun.RunScript(Me, "ShowError('Warning','Error in From Date');", True)
                txtFDate.Focus()
                Return

            ElseIf Not _genFun.ConvertToDate(txtTDate.Value, DtTo, "dd/MM/yyyy") Then
                _genFun.RunScript(Me, "ShowError('Warning','Error in To Date');", True)
                txtTDate.Focus()
                Return

            ElseIf Date.Compare(DtFrom, DtTo) > 0 Then
                _genFun.RunScript(Me, "ShowError('Warning','From Date should be greater than To Date');", True)
                txtFDate.Focus()
                Return


            End If
            ' Typed outlet text counts only together with the hidden code that the picking list
            ' fills. Text without a code is rejected. Empty text keeps outid from the OuCode query
            ' value.
            If txtOutlet.Value <> "" And hdnOuCode.Value <> "" Then
                outid = hdnOuCode.Value.Trim
            ElseIf txtOutlet.Value <> "" And hdnOuCode.Value.Trim = "" Then
                _genFun.RunScript(Me, "ShowError('Warning','Please select outlet from the list');", True)
                txtOutlet.Focus()
                Return
            End If
            ' When alias, name and hidden item code are all present, the filter is an exact item
            ' code match. Otherwise alias and name each add an upper-cased prefix match; for
            ' example, name "para" adds UPPER(MEDDESC.ITC_DESC) LIKE 'PARA%'. Quotes are doubled
            ' in every value, and each fragment starts with AND before the whole string goes to
            ' GetOutletTransaction.
            If txtItemAlias.Value <> "" And txtItem.Value <> "" And hdnItemCode.Value <> "" Then
                strCriteria = strCriteria & " AND  MEDDESC.IT_CODE='" & hdnItemCode.Value.Replace("'", "''") & "'   "

            Else
                If txtItemAlias.Value <> "" Then
                    strCriteria = strCriteria & " AND  UPPER(MEDDESC.ITC_ALIAS) LIKE '" & txtItemAlias.Value.Trim.ToUpper.Replace("'", "''") & "%'   "
                End If
                If txtItem.Value <> "" Then
                    strCriteria = strCriteria & " AND  UPPER(MEDDESC.ITC_DESC) LIKE '" & txtItem.Value.Trim.ToUpper.Replace("'", "''") & "%'   "
                End If
            End If
            ' hdnBanner holds the heading that the export handlers print above the grid: the
            ' title, both dates as dd/MM/yyyy and, if an outlet was typed, " of " and the outlet
            ' text.
            hdnBanner.Value = "Indent Transaction" & " From " & Format(DtFrom, "dd/MM/yyyy") & " to " & Format(DtTo, "dd/MM/yyyy") & IIf(txtOutlet.Value <> "", " of " & txtOutlet.Value, "")
            Dim sbHeaderStart As New StringBuilder()
            Dim sbHeaderEnd As New StringBuilder()
            Dim RecordCount As Integer = 0
            ' The rows must carry OUC_DESC, TRANSACTION, DOCNO, DOCDATE, Value, ITC_ALIAS,
            ' ITC_DESC, QTY, LOOSE, BATCH, MRP and REMARKS, and Rate when the rate right is set.
            ' Each of these is read by name below.
            strData = New IndentBLL().GetOutletTransaction(outid, StrodocType, DtFrom, DtTo, strCriteria)

            If strData.Rows.Count > 0 Then
                ' DETAIL TABLE
                Dim dt1 As New DataTable()
                ' Distinct outlet names in the order the rows arrive, because the default view is
                ' unsorted. Outlets appear in the report in this order.
                dt1 = strData.DefaultView.ToTable(True, "OUC_DESC")

                ' DisplayRowOnce lets each outlet write its heading once, and DisplayRowOncetrans
                ' lets each transaction group write its heading and column row once, before its
                ' first data row.
                Dim DisplayRowOnce As Boolean = False
                Dim DisplayRowOncetrans As Boolean = False
                Dim dt2 As New DataTable()
                sbHeaderStart.AppendLine("<table  id='tblPrevBill' width='100%'  border='0' cellspacing='0' cellpadding='4' class='CommonTable'  >")
                sbHeaderStart.AppendLine("<tbody>")
                For kk As Integer = 0 To dt1.Rows.Count - 1
                    DisplayRowOnce = True
                    Dim strOUC As Object = dt1.Rows(kk)("OUC_DESC")
                    If DisplayRowOnce Then
                        sbHeaderStart.AppendLine("<tr><th class='trclass' colspan='12' style='text-align: left;font-size: medium;font-weight: bold;background-color: white !important;border-style:double none solid none;border-width:3px;' >")
                        sbHeaderStart.AppendLine("Outlet : " & HttpUtility.HtmlEncode(Convert.ToString(strOUC)) & "</th></tr>")

                        DisplayRowOnce = False
                    End If

                    ' Distinct transaction names for this outlet. Quotes are doubled so names
                    ' containing an apostrophe still match in the Select expression. The selection
                    ' is never empty here, since the outlet name came from strData itself, which
                    ' matters because CopyToDataTable throws on an empty set.
                    dt2 = strData.Select("OUC_DESC='" & Convert.ToString(strOUC).Replace("'", "''") & "' ").CopyToDataTable().DefaultView.ToTable(True, "TRANSACTION")
                    For tr As Integer = 0 To dt2.Rows.Count - 1
                        DisplayRowOncetrans = True
                        Dim strtransaction As Object = dt2.Rows(tr)("TRANSACTION")
                        ' All rows for one outlet and transaction pair, written out in the order
                        ' Select returns them.
                        Dim PrevData() As DataRow = strData.Select("OUC_DESC='" & Convert.ToString(strOUC).Replace("'", "''") & "' AND TRANSACTION='" & Convert.ToString(strtransaction).Replace("'", "''") & "' ")
                        For Each PreviousBills As DataRow In PrevData
                            ' The first row of each group writes the transaction heading and the
                            ' column row, and resets RecordCount so serial numbers restart. For
                            ' example, an outlet with 3 rows of one transaction and 2 of another
                            ' numbers them 1–3 and then 1–2.
                            If DisplayRowOncetrans Then
                                RecordCount = 0
                                sbHeaderStart.AppendLine("<tr><th class='trclass' colspan='12' style='text-align: left;font-size: medium;font-weight: bold;' >")
                                sbHeaderStart.AppendLine("Transaction : " & HttpUtility.HtmlEncode(Convert.ToString(PreviousBills.Item("TRANSACTION"))) & "</th></tr>")
                                sbHeaderStart.AppendLine("<tr>")

                                sbHeaderStart.AppendLine("<th style='width:3%;text-align: left;'>Sl#</th>")
                                sbHeaderStart.AppendLine("<th style='width:5%;text-align: left;' >Doc#</th>")
                                sbHeaderStart.AppendLine("<th style='width:9%;text-align: left;' >Doc Date</th>")
                                sbHeaderStart.AppendLine("<th style='width:5%;text-align: left;' >Transaction Type</th>")
                                sbHeaderStart.AppendLine("<th style='width:5%;text-align: left;'                     >Alias</th>")
                                sbHeaderStart.AppendLine("<th style='width:9%;text-align: left;'                    >Item</th>")
                                sbHeaderStart.AppendLine("<th style='width:5%;text-align: right;'   >Qty</th>")
                                sbHeaderStart.AppendLine("<th style='width:5%;text-align: right;'   >Loose</th>")
                                sbHeaderStart.AppendLine("<th style='width:5%;text-align: left;padding-left: 3%'                     >Batch</th>")
                                ' The header and each data row check the same hidden field, so the
                                ' Rate column appears in both or in neither and the columns stay
                                ' aligned.
                                If HdnActualRateParam.Value = "Y" Then
                                    sbHeaderStart.AppendLine("<th style='width:5%;text-align: right;'   >Rate</th>")
                                End If

                                sbHeaderStart.AppendLine("<th style='width:5%;text-align: right;'   >Selling Rate</th>")
                                sbHeaderStart.AppendLine("<th style='width:10%;text-align: left;'                    >Remarks</th>")

                                sbHeaderStart.AppendLine("</tr>")

                                DisplayRowOncetrans = False
                            End If
                            sbHeaderStart.AppendLine("<tr>")
                            sbHeaderStart.AppendLine("<td  style='width:3%;text-align: left;'  >" & RecordCount + 1 & "</td>")
                            sbHeaderStart.AppendLine("<td  style='width:5%;text-align: left;' >" & IIf(IsDBNull(PreviousBills("DOCNO")), "", HttpUtility.HtmlEncode(PreviousBills("DOCNO").ToString)) & "</td>")
                            ' DOCDATE is shown with a 12-hour time, for example "05/03/… 02:30
                            ' PM", through GetDateString.
                            sbHeaderStart.AppendLine("<td  style='width:9%;text-align: left;'  >" & IIf(IsDBNull(PreviousBills("DOCDATE")), "", _genFun.GetDateString(CDate(PreviousBills("DOCDATE")), "dd/MM/yyyy hh:mm tt")) & "</td>")
                            ' The Value column fills the Transaction Type cell, converted to
                            ' proper case so "STOCK RETURN" shows as "Stock Return".
                            sbHeaderStart.AppendLine("<td  style='width:5%;text-align: left;'>" & IIf(IsDBNull(PreviousBills("Value")), "", HttpUtility.HtmlEncode(StrConv(PreviousBills("Value").ToString, VbStrConv.ProperCase))) & "</td>")
                            sbHeaderStart.AppendLine("<td  style='width:5%;text-align: left;'  >" & IIf(IsDBNull(PreviousBills("ITC_ALIAS")), "", HttpUtility.HtmlEncode(PreviousBills("ITC_ALIAS").ToString)) & "</td>")
                            ' The description goes both into the title attribute, as a tooltip,
                            ' and into the cell, each HTML-encoded.
                            sbHeaderStart.AppendLine("<td  style='width:9%;text-align: left;white-space: initial;' class='Remarks'   title='" & IIf(IsDBNull(PreviousBills("ITC_DESC")), "", HttpUtility.HtmlEncode(StrConv(PreviousBills("ITC_DESC").ToString, VbStrConv.ProperCase))) & "' >" & IIf(IsDBNull(PreviousBills("ITC_DESC")), "", HttpUtility.HtmlEncode(StrConv(PreviousBills("ITC_DESC").ToString, VbStrConv.ProperCase))) & "</td>")
                            ' Qty and Loose are printed as their raw ToString text, without
                            ' decimal formatting.
                            sbHeaderStart.AppendLine("<td  style='width:5%;text-align: right;' >" & IIf(IsDBNull(PreviousBills("QTY")), "", PreviousBills("QTY").ToString) & "</td>")
                            sbHeaderStart.AppendLine("<td  style='width:5%;text-align: right;' >" & IIf(IsDBNull(PreviousBills("LOOSE")), "", PreviousBills("LOOSE").ToString) & "</td>")
                            sbHeaderStart.AppendLine("<td  style='width:5%;text-align: left;padding-left: 3% !important;'                   >" & IIf(IsDBNull(PreviousBills("BATCH")), "", HttpUtility.HtmlEncode(PreviousBills("BATCH").ToString)) & "</td>")
                            If HdnActualRateParam.Value = "Y" Then
                                ' Val reads the leading number of the text, and FormatNumber
                                ' rounds it to ActualDec digits. For example, "12.456" with
                                ' ActualDec 2 shows 12.46.
                                sbHeaderStart.AppendLine("<td  style='width:5%;text-align: right;' >" & IIf(IsDBNull(PreviousBills("Rate")), "", FormatNumber(Val(PreviousBills("Rate").ToString), Convert.ToInt32(ActualDec))) & "</td>")
                            End If
                            ' Selling Rate comes from the MRP column and is rounded to RoundDec
                            ' digits.
                            sbHeaderStart.AppendLine("<td  style='width:5%;text-align: right;' >" & IIf(IsDBNull(PreviousBills("MRP")), "", FormatNumber(Val(PreviousBills("MRP").ToString), Convert.ToInt32(RoundDec))) & "</td>")

                            ' Long remarks are cut with an ellipsis in the cell, and the full
                            ' encoded text stays available as a tooltip.
                            sbHeaderStart.AppendLine("<td  style='width:10%;text-align: left;max-width: 100px;text-overflow: ellipsis;' title='" & IIf(IsDBNull(PreviousBills("REMARKS")), "", HttpUtility.HtmlEncode(PreviousBills("REMARKS").ToString)) & " '>" & IIf(IsDBNull(PreviousBills("REMARKS")), "", HttpUtility.HtmlEncode(PreviousBills("REMARKS").ToString)) & "</td>")

                            sbHeaderStart.AppendLine("</tr>")
                            RecordCount = RecordCount + 1
                        Next
                        DisplayRowOnce = True
                    Next
                Next
                sbHeaderStart.AppendLine("</tbody>")
                sbHeaderStart.AppendLine("</table>")
                ' Wraps the table in a div for the on-page grid; ViewState stores the table
                ' without that wrapper.
                sbHeaderEnd.AppendLine("<div id='DivOutPatListPending' style='height: auto;' > " & sbHeaderStart.ToString)
                sbHeaderEnd.AppendLine("</div>")

                ' The export handlers read divPatientGrid.InnerHtml back on a later postback, so
                ' whatever is set here is exactly what they download.
                divPatientGrid.InnerHtml = sbHeaderEnd.ToString
                ViewState("divData") = sbHeaderStart.ToString

                ' Shows the hid elements only after rows were rendered; every other path keeps
                ' them hidden.
                _genFun.RunScript(Me, "$('.hid').show();", True)
            Else
                ' With no rows, the empty table replaces the old grid, a warning is shown, and the
                ' outlet and item texts are cleared. The hidden codes and the dates are left as
                ' they were.
                ShowEmptyData()
                _genFun.RunScript(Me, "ShowError('Warning','No Data found');", True)
                _genFun.RunScript(Me, "$('.hid').hide();", True)
                txtOutlet.Value = ""
                txtItem.Value = ""
                txtItemAlias.Value = ""
                Return
            End If
        Catch ex As Exception
            _genFun.RunScript(Me, "$('.hid').hide();", True)
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Handles clicks on both btnXls and hdnExcel. It writes HTML tables in this order: the
    ''' hospital name, address and phone from the first row of hospital details (if any), the
    ''' encoded banner, the current grid, then a timestamp and the session user name. The Excel
    ''' content type makes the spreadsheet application open the HTML as a workbook.
    ''' </summary>
    Protected Sub btnXls_Click(sender As Object, e As EventArgs) Handles btnXls.Click, hdnExcel.Click
        Dim stringWrite As New StringWriter()
        Dim htmlWrite As HtmlTextWriter = New HtmlTextWriter(stringWrite)
        Dim insuranceBLL As New InsuranceBLL
        Dim DtHospital As DataTable = New DataTable

        Try

            ' A Literal renders the stored grid markup unchanged into the string writer, so the
            ' download matches what is on screen.
            Dim dg As New Literal()
            dg.Text = divPatientGrid.InnerHtml
            dg.RenderControl(htmlWrite)

            ' The header must be added before any Response.Write flushes output, or it cannot be
            ' sent.
            Response.AppendHeader("content-disposition", "attachment;filename=PrevPendingBills.xls")

            DtHospital = insuranceBLL.GetHospitalDetails

            If (DtHospital.Rows.Count > 0) Then
                Response.Write("<table><tr><td colspan='15' align='right'><center><span style='color:Purple'><b>" & DtHospital.Rows(0)("hoc_name").ToString & "</b></span></center></td></tr></table>")
                Response.Write("<table><tr><td colspan='15' align='right'><center><span style='color:Purple'>" & DtHospital.Rows(0)("Address").ToString & "</span></center></td></tr></table>")
                Response.Write("<table><tr><td colspan='15' align='right'><center><span style='color:Purple'>" & DtHospital.Rows(0)("hoc_phone").ToString & "</span></center></td></tr></table>")
            End If

            Response.Write("<table><tr><td colspan='15' ><span style='color:Maroon'><b>" & HttpUtility.HtmlEncode(hdnBanner.Value) & "</b><br /></span><br></td></tr></table>")
            ' The content type is set after the header tables are written; this is accepted
            ' because nothing has been flushed yet.
            Response.Charset = ""
            Response.Cache.SetCacheability(HttpCacheability.NoCache)
            Response.ContentType = "application/vnd.ms-excel"
            Response.Write(stringWrite.ToString())
            Response.Write("<table><tr><td colspan='15' ><br><span style='color:Purple;'>" & "Date and Time : " & Format(Date.Now, "MMM d yyyy dddd HH:mm:ss") & "</span></td></tr></table>")
            Response.Write("<table><tr><td colspan='15' ><span style='color:Purple;'>" & "Printed User : " & Session("UserName") & "</span></td></tr></table>")
            Response.Write("<table><tr><td colspan='15' ><span style='color:Purple;'></span></td></tr></table>")
            ' CompleteRequest does not stop the page from rendering after the export.
            Response.Flush()
            ' SuppressContent is set only after Flush, so the export already sent goes out and the
            ' page's own markup is then dropped.
            Response.SuppressContent = True
            HttpContext.Current.ApplicationInstance.CompleteRequest()
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Does the same as the Excel export but names the file .doc and sends a Word content type. Its
    ''' heading cells are centred without the right alignment.
    ''' </summary>
    Protected Sub imgbtnword_Click(sender As Object, e As ImageClickEventArgs) Handles imgbtnword.Click
        Dim stringWrite As New StringWriter()
        Dim htmlWrite As HtmlTextWriter = New HtmlTextWriter(stringWrite)
        Dim insuranceBLL As New InsuranceBLL
        Dim DtHospital As DataTable = New DataTable
        Try

            Dim dg As New Literal()
            dg.Text = divPatientGrid.InnerHtml
            dg.RenderControl(htmlWrite)

            Response.AppendHeader("content-disposition", "attachment;filename=PrevPendingBills.doc")

            DtHospital = insuranceBLL.GetHospitalDetails

            If (DtHospital.Rows.Count > 0) Then
                Response.Write("<table><tr><td colspan='15' ><center><span style='color:Purple'><b>" & DtHospital.Rows(0)("hoc_name").ToString & "</b></span></center></td></tr></table>")
                Response.Write("<table><tr><td colspan='15' ><center><span style='color:Purple'>" & DtHospital.Rows(0)("Address").ToString & "</span></center></td></tr></table>")
                Response.Write("<table><tr><td colspan='15' ><center><span style='color:Purple'>" & DtHospital.Rows(0)("hoc_phone").ToString & "</span></center></td></tr></table>")
            End If

            Response.Write("<table><tr><td colspan='15' ><span style='color:Maroon'><b>" & HttpUtility.HtmlEncode(hdnBanner.Value) & "</b><br /></span><br></td></tr></table>")
            Response.Charset = ""
            Response.Cache.SetCacheability(HttpCacheability.NoCache)
            Response.ContentType = "application/vnd.ms-word"
            Response.Write(stringWrite.ToString())
            Response.Write("<table><tr><td colspan='15' ><br><span style='color:Purple;'>" & "Date and Time : " & Format(Date.Now, "MMM d yyyy dddd HH:mm:ss") & "</span></td></tr></table>")
            Response.Write("<table><tr><td colspan='15' ><span style='color:Purple;'>" & "Printed User : " & Session("UserName") & "</span></td></tr></table>")
            Response.Write("<table><tr><td colspan='15' ><span style='color:Purple;'></span></td></tr></table>")

            Response.Flush()
            Response.SuppressContent = True
            HttpContext.Current.ApplicationInstance.CompleteRequest()

        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Page method callable from client script. It trims and upper-cases the number before passing
    ''' it to PatientBLL; a Nothing argument would throw on Trim.
    ''' </summary>
    <WebMethod()>
    Public Shared Function PatientNumberConvert(ByVal ptno As String) As String
        PatientNumberConvert = New PatientBLL().PatientNumberConvert(ptno.Trim.ToUpper)
    End Function

    ''' <summary>
    ''' The picking list of txtOutlet (autoComplete.js): code and name of the outlets whose name
    ''' starts with prefix.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Shared Function GetOutletList(ByVal prefix As String) As List(Of Object())
        ' Each row is sent as its ItemArray, so the client receives plain arrays whose values are
        ' in the query's column order.
        Return New IndentBLL().GetOutletList(prefix).Rows.Cast(Of DataRow).Select(Function(r) r.ItemArray).ToList
    End Function

    ''' <summary>
    ''' The picking list of txtItem, or of txtItemAlias when byAlias: code, name and alias of the
    ''' items that start with prefix.
    ''' </summary>
    <WebMethod()>
    Public Shared Function GetItemList(ByVal prefix As String, ByVal byAlias As Boolean) As List(Of Object())
        ' Unlike GetOutletList, this method does not enable session, so session state is not
        ' available during the call.
        Return New IndentBLL().GetItemList(prefix, byAlias).Rows.Cast(Of DataRow).Select(Function(r) r.ItemArray).ToList
    End Function

    ''' <summary>
    ''' Sends the same Word export as imgbtnword. It ends by calling Response.Close after the flush,
    ''' which shuts the connection, instead of suppressing content and completing the request.
    ''' </summary>
    Protected Sub hdnWord_Click(sender As Object, e As EventArgs) Handles hdnWord.Click
        Dim stringWrite As New StringWriter()
        Dim htmlWrite As HtmlTextWriter = New HtmlTextWriter(stringWrite)
        Dim insuranceBLL As New InsuranceBLL
        Dim DtHospital As DataTable = New DataTable
        Try

            Dim dg As New Literal()
            dg.Text = divPatientGrid.InnerHtml
            dg.RenderControl(htmlWrite)

            Response.AppendHeader("content-disposition", "attachment;filename=PrevPendingBills.doc")

            DtHospital = insuranceBLL.GetHospitalDetails

            If (DtHospital.Rows.Count > 0) Then
                Response.Write("<table><tr><td colspan='15' ><center><span style='color:Purple'><b>" & DtHospital.Rows(0)("hoc_name").ToString & "</b></span></center></td></tr></table>")
                Response.Write("<table><tr><td colspan='15' ><center><span style='color:Purple'>" & DtHospital.Rows(0)("Address").ToString & "</span></center></td></tr></table>")
                Response.Write("<table><tr><td colspan='15' ><center><span style='color:Purple'>" & DtHospital.Rows(0)("hoc_phone").ToString & "</span></center></td></tr></table>")
            End If

            Response.Write("<table><tr><td colspan='15' ><span style='color:Maroon'><b>" & HttpUtility.HtmlEncode(hdnBanner.Value) & "</b><br /></span><br></td></tr></table>")
            Response.Charset = ""
            Response.Cache.SetCacheability(HttpCacheability.NoCache)
            Response.ContentType = "application/vnd.ms-word"
            Response.Write(stringWrite.ToString())
            Response.Write("<table><tr><td colspan='15' ><br><span style='color:Purple;'>" & "Date and Time : " & Format(Date.Now, "MMM d yyyy dddd HH:mm:ss") & "</span></td></tr></table>")
            Response.Write("<table><tr><td colspan='15' ><span style='color:Purple;'>" & "Printed User : " & Session("UserName") & "</span></td></tr></table>")
            Response.Write("<table><tr><td colspan='15' ><span style='color:Purple;'></span></td></tr></table>")

            Response.Flush()
            Response.Close()

        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the column header row without a Rate column, whatever the user's right, followed by a
    ''' single "No Data Found." row. It stores that markup in the grid and ViewState, so an export
    ''' taken now downloads this empty table.
    ''' </summary>
    Private Sub ShowEmptyData()
        Dim sbHeaderEnd As New StringBuilder()

        sbHeaderEnd.AppendLine("<table  id='EmtyData' width='100%' style='padding:1px;margin-top: 0px;'   border='0' cellspacing='0' cellpadding='0' class='CommonTable'  >")
        sbHeaderEnd.AppendLine("<tbody>")
        sbHeaderEnd.AppendLine("<tr>")
        sbHeaderEnd.AppendLine("<th style='width:3%;text-align: left;'                     >Sl#</th>")
        sbHeaderEnd.AppendLine("<th style='width:5%;text-align: left;'                     >Doc#</th>")
        sbHeaderEnd.AppendLine("<th style='width:9%;text-align: left;'                     >Doc Date</th>")
        sbHeaderEnd.AppendLine("<th style='width:5%;text-align: left;'                     >Transaction Type</th>")
        sbHeaderEnd.AppendLine("<th style='width:5%;text-align: left;'                     >Alias</th>")
        sbHeaderEnd.AppendLine("<th style='width:9%;text-align: left;'                    >Item</th>")
        sbHeaderEnd.AppendLine("<th style='width:5%;text-align: right;'   >Qty</th>")
        sbHeaderEnd.AppendLine("<th style='width:5%;text-align: right;'   >Loose</th>")
        sbHeaderEnd.AppendLine("<th style='width:5%;text-align: left;padding-left: 3%'                     >Batch</th>")
        sbHeaderEnd.AppendLine("<th style='width:5%;text-align: right;'   >Selling Rate</th>")
        sbHeaderEnd.AppendLine("<th style='width:10%;text-align: left;'                    >Remarks</th>")

        sbHeaderEnd.AppendLine("</tr>")
        sbHeaderEnd.AppendLine("<tr>")
        sbHeaderEnd.AppendLine("<td colspan='12'>No Data Found.</td>")
        sbHeaderEnd.AppendLine("</tr>")
        sbHeaderEnd.AppendLine("</tbody>")
        sbHeaderEnd.AppendLine("</table>")
        divPatientGrid.InnerHtml = sbHeaderEnd.ToString
        ViewState("divData") = sbHeaderEnd.ToString

    End Sub
    ''' <summary>
    ''' Looks up the user's REP_SHOW_RATE right in the IT group from the session user and hospital
    ''' codes. Process True stores "Y", which adds the Rate column in LoadGrid. On an exception only
    ''' a log entry is written, and HdnActualRateParam keeps the value it already had.
    ''' </summary>
    Private Sub LoadRights()
        Dim userRightsDto As UserRightsDto = New UserRightsDto
        Dim userProfileDal As UserProfileDAL = New UserProfileDAL
        Try
            userRightsDto = userProfileDal.GetUserRightsByUniqueid(Session("UserCode"), "IT", "REP_SHOW_RATE", Session("HoCode"))
            If userRightsDto.Process = True Then
                HdnActualRateParam.Value = "Y"
            Else
                HdnActualRateParam.Value = "N"
            End If
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

End Class
