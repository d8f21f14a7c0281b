''' <summary>
''' What the pages share: the session check, the log file and scripts run in the browser.
''' </summary>
Public Class GenFunction

    ''' <summary>
    ''' Sends a request whose session has no signed-in user to the sign-in page and ends it there.
    ''' </summary>
    Public Sub CheckSession()
        Dim context As HttpContext = HttpContext.Current
        If context.Session Is Nothing OrElse CStr(context.Session("UserName")) = "" Then
            context.Response.Redirect("~/Login.aspx", True)
        End If
    End Sub

    ''' <summary>
    ''' Appends a dated line with the message, the exception and the two notes to the file that the
    ''' setting LogFile names.
    ''' </summary>
    Public Sub AddToLogFile(message As String, ex As Exception, note1 As String, note2 As String)
        Dim path As String = Hosting.HostingEnvironment.MapPath(ConfigurationManager.AppSettings("LogFile"))
        IO.File.AppendAllText(path, String.Join(" ", Now.ToString("yyyy-MM-dd HH:mm:ss"), message, ex.ToString(), note1, note2) & Environment.NewLine)
    End Sub

    ''' <summary>
    ''' Registers the script to run once the page has loaded. Either value of the flag runs it; the
    ''' script text is its key, so each different script runs once.
    ''' </summary>
    Public Sub RunScript(control As Control, script As String, flag As Boolean)
        ScriptManager.RegisterStartupScript(control, control.GetType(), script, script, True)
    End Sub

End Class
