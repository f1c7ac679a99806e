Imports System.Configuration
Imports System.Globalization
Imports System.IO
Imports System.Web
Imports System.Web.UI

Namespace Cylaza.Sysatro.CAS.Core
    Public Class GenFunction
        ''' <summary>
        ''' With no signed-in user, sends the browser to the sign-in address (appSettings LoginUrl)
        ''' with this page's address to come back to, and ends the request.
        ''' </summary>
        Public Sub CheckSession()
            Dim context As HttpContext = HttpContext.Current
            If context.Session("UserCode") Is Nothing Then
                context.Response.Redirect(VirtualPathUtility.ToAbsolute(ConfigurationManager.AppSettings("LoginUrl")) & "?ReturnUrl=" & HttpUtility.UrlEncode(context.Request.RawUrl), True)
            End If
        End Sub

        ''' <summary>
        ''' Registers the script with the ScriptManager, so it runs after a full load and after an
        ''' async postback. addScriptTag wraps it in $(document).ready.
        ''' </summary>
        Public Sub RunScript(ByVal page As Page, ByVal script As String, ByVal addScriptTag As Boolean)
            If addScriptTag Then script = "$(document).ready(function() {   " & script & "});"
            ScriptManager.RegisterClientScriptBlock(page, page.GetType, Guid.NewGuid.ToString, script, True)
        End Sub

        ''' <summary>True, with the date in result, only when text parses exactly in format.</summary>
        Public Function ConvertToDate(ByVal text As String, ByRef result As Date, ByVal format As String) As Boolean
            Dim parsed As Date
            If Not Date.TryParseExact(text, format, CultureInfo.InvariantCulture, DateTimeStyles.None, parsed) Then Return False
            result = parsed
            Return True
        End Function

        Public Function GetDateString(ByVal value As Date, ByVal format As String) As String
            Return value.ToString(format, CultureInfo.InvariantCulture)
        End Function

        ''' <summary>Appends the message and the exception to the log file of appSettings LogFile.</summary>
        Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal userCode As String, ByVal formName As String)
            Dim logFile As String = HttpContext.Current.Server.MapPath(ConfigurationManager.AppSettings("LogFile"))
            Directory.CreateDirectory(Path.GetDirectoryName(logFile))
            File.AppendAllText(logFile, String.Format("{0:yyyy-MM-dd HH:mm:ss} {1} {2} {3}{4}{5}{4}", Date.Now, userCode, formName, message, Environment.NewLine, ex))
        End Sub
    End Class
End Namespace
