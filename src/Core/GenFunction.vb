Imports System.Configuration
Imports System.IO
Imports System.Web

Namespace Cylaza.Sysatro.CAS.Core

    Public Class GenFunction

        ''' <summary>Sends a request whose session holds no signed-in user to the sign-in page.</summary>
        Public Sub CheckSession()
            Dim context As HttpContext = HttpContext.Current
            If context.Session("UserID") & "" = "" Then
                context.Response.Redirect("~/Login.aspx")
            End If
        End Sub

        ''' <summary>
        ''' Appends a dated line with the message and the exception to the day's log file in the
        ''' folder that Web.config's LogFolder names, relative to the application's folder.
        ''' </summary>
        Public Sub AddToLogFile(ByVal Message As String, ByVal ex As Exception, ByVal Unused1 As String, ByVal Unused2 As String)
            Dim folder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ConfigurationManager.AppSettings("LogFolder"))
            Directory.CreateDirectory(folder)
            File.AppendAllText(Path.Combine(folder, "Log_" & Now.ToString("yyyyMMdd") & ".txt"),
                               Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & Message & " (" & ex.GetType().FullName & ")" & Environment.NewLine)
        End Sub

    End Class

End Namespace
