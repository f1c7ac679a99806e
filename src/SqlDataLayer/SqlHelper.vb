Imports System.Configuration
Imports Npgsql

Namespace Cylaza.Sysatro.CAS.SqlDataLayer
    ''' <summary>
    ''' Runs SQL against the PostgreSQL database of the "CAS" connection string in web.config.
    ''' Values go in as parameters.
    ''' </summary>
    Public Class SqlHelper
        Public Shared Function GetDataTable(ByVal sql As String, ByVal ParamArray parameters() As NpgsqlParameter) As DataTable
            Dim dt As New DataTable
            Using con As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("CAS").ConnectionString)
                Using cmd As New NpgsqlCommand(sql, con)
                    cmd.Parameters.AddRange(parameters)
                    Using da As New NpgsqlDataAdapter(cmd)
                        da.Fill(dt)
                    End Using
                End Using
            End Using
            Return dt
        End Function
    End Class
End Namespace
