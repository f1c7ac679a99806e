Imports System.Web
Imports Cylaza.Sysatro.CAS.SqlDataLayer
Imports Npgsql

Namespace Cylaza.Sysatro.CAS.Core
    Public Class InsuranceBLL
        ''' <summary>hoc_name, Address and hoc_phone of the signed-in hospital (Session HoCode).</summary>
        Public Function GetHospitalDetails() As DataTable
            Return SqlHelper.GetDataTable("SELECT hoc_name, address, hoc_phone FROM hospital WHERE hoc_code = @hoc",
                New NpgsqlParameter("hoc", HttpContext.Current.Session("HoCode")))
        End Function
    End Class
End Namespace
