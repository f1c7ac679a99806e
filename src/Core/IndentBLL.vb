Imports System.Web
Imports Cylaza.Sysatro.CAS.Domain
Imports Cylaza.Sysatro.CAS.SqlDataLayer
Imports Npgsql
Imports NpgsqlTypes

Namespace Cylaza.Sysatro.CAS.Core
    Public Class IndentBLL
        ''' <summary>The decimal places of the signed-in hospital (Session HoCode).</summary>
        Public Function GetHospitalSettings() As HospitalSettingsDto
            Dim dt As DataTable = SqlHelper.GetDataTable("SELECT inventory_decimal, hospital_decimal FROM hospital WHERE hoc_code = @hoc",
                New NpgsqlParameter("hoc", HttpContext.Current.Session("HoCode")))
            Dim settings As New HospitalSettingsDto
            If dt.Rows.Count > 0 Then
                settings.HospitalInventoryDecimal = dt.Rows(0)("inventory_decimal")
                settings.HospitalDecimal = dt.Rows(0)("hospital_decimal")
            End If
            Return settings
        End Function

        ''' <summary>
        ''' The stock transactions of the signed-in hospital from the start of fromDate to the end of
        ''' toDate, ordered by outlet, transaction and date. An empty or Nothing outid means every
        ''' outlet; docTypes joins type codes with "~", Nothing meaning every type. criteria is SQL
        ''' appended to the WHERE clause; the item table answers to the alias MEDDESC.
        ''' </summary>
        Public Function GetOutletTransaction(ByVal outid As String, ByVal docTypes As String, ByVal fromDate As Date, ByVal toDate As Date, ByVal criteria As String) As DataTable
            Return SqlHelper.GetDataTable("SELECT o.ouc_desc, tt.trans_name AS transaction, t.docno, t.docdate, t.trans_value AS value," &
                " MEDDESC.itc_alias, MEDDESC.itc_desc, t.qty, t.loose, t.batch, t.rate, t.mrp, t.remarks" &
                " FROM stock_transaction t JOIN outlet o ON o.ou_code = t.ou_code" &
                " JOIN transaction_type tt ON tt.doc_type = t.doc_type JOIN item MEDDESC ON MEDDESC.it_code = t.it_code" &
                " WHERE o.hoc_code = @hoc AND t.docdate >= @from AND t.docdate < @to AND (@outid = '' OR t.ou_code = @outid)" &
                " AND (@doctypes IS NULL OR t.doc_type = ANY (string_to_array(@doctypes, '~')))" & criteria &
                " ORDER BY o.ouc_desc, tt.trans_name, t.docdate",
                New NpgsqlParameter("hoc", HttpContext.Current.Session("HoCode")),
                New NpgsqlParameter("from", fromDate.Date), New NpgsqlParameter("to", toDate.Date.AddDays(1)),
                New NpgsqlParameter("outid", If(outid, "")),
                New NpgsqlParameter("doctypes", NpgsqlDbType.Text) With {.Value = If(CObj(docTypes), DBNull.Value)})
        End Function

        ''' <summary>Code and name of the signed-in hospital's outlets whose name starts with prefix.</summary>
        Public Function GetOutletList(ByVal prefix As String) As DataTable
            Return SqlHelper.GetDataTable("SELECT ou_code, ouc_desc FROM outlet WHERE hoc_code = @hoc AND UPPER(ouc_desc) LIKE UPPER(@prefix) || '%' ORDER BY ouc_desc",
                New NpgsqlParameter("hoc", HttpContext.Current.Session("HoCode")), New NpgsqlParameter("prefix", prefix))
        End Function

        ''' <summary>Code, name and alias of the items whose name (or alias, byAlias) starts with prefix.</summary>
        Public Function GetItemList(ByVal prefix As String, ByVal byAlias As Boolean) As DataTable
            Return SqlHelper.GetDataTable("SELECT it_code, itc_desc, itc_alias FROM item WHERE UPPER(" & If(byAlias, "itc_alias", "itc_desc") & ") LIKE UPPER(@prefix) || '%' ORDER BY itc_desc LIMIT 20",
                New NpgsqlParameter("prefix", prefix))
        End Function
    End Class
End Namespace
