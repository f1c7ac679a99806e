Imports System.Text.RegularExpressions
Imports Cylaza.Sysatro.CAS.SqlDataLayer
Imports Npgsql

Namespace Cylaza.Sysatro.CAS.Core
    Public Class PatientBLL
        ''' <summary>
        ''' The registered patient number that ptno stands for: ptno itself when a patient has it;
        ''' else, when ptno is digits alone, the one registered number whose digits give the same
        ''' whole number ("123" finds "PT000123"); else an empty string.
        ''' </summary>
        Public Function PatientNumberConvert(ByVal ptno As String) As String
            Dim dt As DataTable = SqlHelper.GetDataTable("SELECT pt_no FROM patient WHERE pt_no = @ptno", New NpgsqlParameter("ptno", ptno))
            If dt.Rows.Count = 0 AndAlso Regex.IsMatch(ptno, "^[0-9]+$") Then
                dt = SqlHelper.GetDataTable("SELECT pt_no FROM patient WHERE pt_no ~ '[0-9]' AND ltrim(regexp_replace(pt_no, '[^0-9]', '', 'g'), '0') = ltrim(@ptno, '0')",
                    New NpgsqlParameter("ptno", ptno))
            End If
            Return If(dt.Rows.Count = 1, dt.Rows(0)("pt_no").ToString, "")
        End Function
    End Class
End Namespace
