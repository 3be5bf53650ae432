Namespace Cylaza.Sysatro.CAS.Core
    ''' <summary>
    ''' Common functions of the pages: the sign-in check, the error log and the date formats.
    ''' </summary>
    Public Class GenFunction

        ''' <summary>
        ''' Sends a browser without a signed-in user to the sign-in page and ends the request.
        ''' </summary>
        Public Sub CheckSession()
            Dim context As HttpContext = HttpContext.Current
            If context.Session Is Nothing OrElse Len(context.Session("UserCode")) = 0 Then
                context.Response.Redirect("~/Login.aspx", True)
            End If
        End Sub

        ''' <summary>
        ''' Appends the time, the message and the exception to the log file named by the
        ''' LogFilePath setting. The last two arguments are not written; the pages leave them empty.
        ''' </summary>
        Public Sub AddToLogFile(message As String, ex As Exception, detail1 As String, detail2 As String)
            Dim logPath As String = ConfigurationManager.AppSettings("LogFilePath")
            If logPath.StartsWith("~") Then
                logPath = HostingEnvironment.MapPath(logPath)
            End If
            Directory.CreateDirectory(Path.GetDirectoryName(logPath))
            File.AppendAllText(logPath, Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & message & vbCrLf & ex.ToString() & vbCrLf)
        End Sub

        ''' <summary>
        ''' Reads text written exactly in the given format. False when it does not fit.
        ''' </summary>
        Public Function ConvertToDate(text As String, ByRef value As Date, format As String) As Boolean
            Return Date.TryParseExact(text, format, CultureInfo.InvariantCulture, DateTimeStyles.None, value)
        End Function

        Public Function GetDateString(value As Date, format As String) As String
            Return value.ToString(format, CultureInfo.InvariantCulture)
        End Function
    End Class
End Namespace
