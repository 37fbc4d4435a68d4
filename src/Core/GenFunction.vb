Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>
    ''' Helpers that the pages share: client scripts, the session check, the log file and dates.
    ''' </summary>
    Public Class GenFunction

        ''' <summary>
        ''' Registers the script to run in the browser after the page loads, on a full load and
        ''' after each UpdatePanel postback, whichever isStartup is. Each call gets its own key, so
        ''' none is dropped.
        ''' </summary>
        Public Sub RunScript(ByVal page As UI.Page, ByVal script As String, ByVal isStartup As Boolean)
            UI.ScriptManager.RegisterStartupScript(page, page.GetType(), Guid.NewGuid().ToString("N"), script, True)
        End Sub

        ''' <summary>
        ''' Sends a browser with no signed-in user to the sign-in page, which returns it here.
        ''' </summary>
        Public Sub CheckSession()
            Dim context As HttpContext = HttpContext.Current
            If context.Session("UserCode") Is Nothing Then
                context.Response.Redirect("~/Login.aspx?ReturnUrl=" & HttpUtility.UrlEncode(context.Request.RawUrl))
            End If
        End Sub

        ''' <summary>
        ''' Appends the time, the message and the exception to the log file that web.config names.
        ''' </summary>
        Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal userCode As String, ByVal remarks As String)
            Dim path As String = Hosting.HostingEnvironment.MapPath(ConfigurationManager.AppSettings("LogFile"))
            IO.File.AppendAllText(path, String.Join(" ", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"), message, userCode, remarks) & Environment.NewLine & ex.ToString() & Environment.NewLine)
        End Sub

        ''' <summary>
        ''' Parses the text exactly in the given format, whatever the culture.
        ''' </summary>
        Public Function ConvertToDate(ByVal text As String, ByRef value As Date, ByVal format As String) As Boolean
            Return Date.TryParseExact(text, format, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, value)
        End Function

    End Class

End Namespace
