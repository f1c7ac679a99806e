Imports Cylaza.Sysatro.CAS.Domain
Imports Npgsql

Namespace Cylaza.Sysatro.CAS.SqlDataLayer
    Public Class UserProfileDAL
        ''' <summary>
        ''' Process is True when the user holds the right uniqueId of the module in the hospital.
        ''' </summary>
        Public Function GetUserRightsByUniqueid(ByVal userCode As String, ByVal moduleName As String, ByVal uniqueId As String, ByVal hoCode As String) As UserRightsDto
            Dim dt As DataTable = SqlHelper.GetDataTable("SELECT 1 FROM user_right WHERE usr_code = @usr AND module = @module AND unique_id = @uid AND hoc_code = @hoc",
                New NpgsqlParameter("usr", userCode), New NpgsqlParameter("module", moduleName),
                New NpgsqlParameter("uid", uniqueId), New NpgsqlParameter("hoc", hoCode))
            Return New UserRightsDto With {.Process = dt.Rows.Count > 0}
        End Function
    End Class
End Namespace
