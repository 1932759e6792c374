Imports System.Configuration
Imports System.Globalization
Imports System.IO
Imports System.Web
Imports System.Web.UI

Namespace Cylaza.Mediware.CAS.Core

    Public Class GenFunction
        ''' <summary>
        ''' Shared by every page and request in the application and only ever incremented, which
        ''' keeps script keys distinct.
        ''' </summary>
        Private Shared _scriptCount As Integer

        ''' <summary>Sends a user with no UserCode in the session to the sign-in page, which sends the user back.</summary>
        Public Sub CheckSession()
            Dim context As HttpContext = HttpContext.Current
            If context.Session("UserCode") Is Nothing Then
                ' RawUrl is the requested path with its query string. It is encoded so that it
                ' arrives as a single ReturnUrl value, and Redirect ends the current response.
                context.Response.Redirect(ConfigurationManager.AppSettings("SignInUrl") & "?ReturnUrl=" & HttpUtility.UrlEncode(context.Request.RawUrl))
            End If
        End Sub

        Public Function ConvertToDate(ByVal text As String, ByRef value As Date, ByVal format As String) As Boolean
            ' Nothing is treated as empty text, which fails to parse. The text must match the
            ' format exactly under the invariant culture, and on failure value is set to
            ' Date.MinValue.
            Return Date.TryParseExact(If(text, "").Trim, format, CultureInfo.InvariantCulture, DateTimeStyles.None, value)
        End Function

        Public Function ConvertToTime(ByVal text As String, ByRef value As Date, ByVal format As String) As Boolean
            ' Parses the same way; with a time-only format such as "HH:mm", the date part is
            ' today's.
            Return ConvertToDate(text, value, format)
        End Function

        ''' <summary>Registers a script that runs after a full or a partial postback: a startup script, or with bStartup False a script block.</summary>
        Public Sub RunScript(ByVal page As Page, ByVal script As String, ByVal bStartup As Boolean)
            ' ASP.NET registers a script only once per type and key, so a fresh key for each call
            ' keeps later scripts from being dropped.
            Dim key As String = "GenFunction" & Threading.Interlocked.Increment(_scriptCount)
            If bStartup Then
                ' The final True makes ASP.NET wrap the script in script tags. Going through
                ' ScriptManager keeps it working inside UpdatePanel partial postbacks.
                ScriptManager.RegisterStartupScript(page, page.GetType(), key, script, True)
            Else
                ScriptManager.RegisterClientScriptBlock(page, page.GetType(), key, script, True)
            End If
        End Sub

        Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal source As String, ByVal user As String)
            Dim path As String = ConfigurationManager.AppSettings("LogFile")
            ' Logging is off when the LogFile setting is missing or empty.
            If String.IsNullOrEmpty(path) Then Return
            ' Locks on the class's Type object, so concurrent requests in this process append
            ' whole entries one at a time. Each entry is a line with the timestamp, message,
            ' source and user, followed by the exception's text when there is one.
            SyncLock GetType(GenFunction)
                File.AppendAllText(path, Date.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & " " & message & " " & source & " " & user & Environment.NewLine & If(ex Is Nothing, "", ex.ToString & Environment.NewLine))
            End SyncLock
        End Sub
    End Class

End Namespace
