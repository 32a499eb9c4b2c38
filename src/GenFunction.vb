Imports System.Globalization
Imports System.IO
Imports System.Web
Imports System.Web.Configuration
Imports System.Web.Hosting
Imports System.Web.UI

''' <summary>
''' Functions that the pages share: the session check, the log file, client scripts and dates.
''' </summary>
Public Class GenFunction

    ''' <summary>
    ''' Sends a request whose session holds no hospital code to the sign-in address, with the
    ''' page's own address to come back to.
    ''' </summary>
    Public Sub CheckSession()
        Dim context As HttpContext = HttpContext.Current
        If context.Session("HoCode") Is Nothing Then
            ' Ending the request this way throws no ThreadAbortException, which the page would log
            ' as an error; the page still runs, but its output is not sent.
            context.Response.Redirect(WebConfigurationManager.AppSettings("SignInUrl") & "?ReturnUrl=" & HttpUtility.UrlEncode(context.Request.RawUrl), False)
            context.Response.Flush()
            context.Response.SuppressContent = True
            context.ApplicationInstance.CompleteRequest()
        End If
    End Sub

    ''' <summary>
    ''' Appends a dated entry with the message and the exception to App_Data/ErrorLog.txt.
    ''' </summary>
    Public Sub AddToLogFile(message As String, ex As Exception)
        File.AppendAllText(HostingEnvironment.MapPath("~/App_Data/ErrorLog.txt"), Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & " " & message & Environment.NewLine & ex.ToString() & Environment.NewLine)
    End Sub

    ''' <summary>
    ''' Runs the script in the browser when the response arrives, after a full or an UpdatePanel
    ''' postback. It is registered as a startup script, after the form, or else as a client script
    ''' block, before its fields; the page's client functions wait for the page to be ready
    ''' either way.
    ''' </summary>
    Public Sub RunScript(page As Page, script As String, asStartupScript As Boolean)
        If asStartupScript Then
            ScriptManager.RegisterStartupScript(page, page.GetType(), script, script, True)
        Else
            ScriptManager.RegisterClientScriptBlock(page, page.GetType(), script, script, True)
        End If
    End Sub

    ''' <summary>
    ''' Parses the text exactly in the format; False, with the value untouched, when it does not fit.
    ''' </summary>
    Public Function ConvertToDate(text As String, ByRef value As Date, format As String) As Boolean
        Dim parsed As Date
        If Not Date.TryParseExact(text, format, CultureInfo.InvariantCulture, DateTimeStyles.None, parsed) Then Return False
        value = parsed
        Return True
    End Function

    Public Function GetDateString(value As Date, format As String) As String
        Return value.ToString(format, CultureInfo.InvariantCulture)
    End Function
End Class
