Imports System.Configuration
Imports System.Globalization
Imports System.IO
Imports System.Web
Imports System.Web.UI

Namespace Cylaza.Mediware.CAS.Core
    Public Class GenFunction
        Private Shared ReadOnly LogLock As New Object

        ''' <summary>Sends a request with no signed-in user to the sign-in page, which comes back to the address asked for.</summary>
        Public Sub CheckSession()
            Dim context As HttpContext = HttpContext.Current
            If context.Session("UserCode") Is Nothing Then
                context.Response.Redirect("~/Login.aspx?ReturnUrl=" & HttpUtility.UrlEncode(context.Request.RawUrl))
            End If
        End Sub

        Public Sub RunScript(ByVal page As Page, ByVal Script As String, Optional ByVal addScriptTag As Boolean = False)
            If addScriptTag = True Then
                Script = "$(document).ready(function() {   " & Script & "});"
            End If
            ScriptManager.RegisterClientScriptBlock(page, page.GetType(), DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(1500), Script, True)
        End Sub

        ''' <summary>Appends the message and the exception to the log file that Web.config's "LogFile" setting names.</summary>
        Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal detail1 As String, ByVal detail2 As String)
            Dim path As String = HttpContext.Current.Server.MapPath(ConfigurationManager.AppSettings("LogFile"))
            SyncLock LogLock
                Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
                File.AppendAllText(path, GetDateString(DateTime.Now, "dd/MM/yyyy HH:mm:ss") & " " & message & " " & detail1 & " " & detail2 &
                                   Environment.NewLine & ex.ToString() & Environment.NewLine)
            End SyncLock
        End Sub

        Public Function GetDateString(ByVal value As DateTime, ByVal format As String) As String
            Return value.ToString(format, CultureInfo.InvariantCulture)
        End Function

        ''' <summary>Parses text in exactly that format; value stays as it was when the text does not parse.</summary>
        Public Sub ConvertToDate(ByVal text As String, ByRef value As DateTime, ByVal format As String)
            Dim parsed As DateTime
            If DateTime.TryParseExact(text, format, CultureInfo.InvariantCulture, DateTimeStyles.None, parsed) Then
                value = parsed
            End If
        End Sub
    End Class
End Namespace
