Namespace Cylaza.Sysatro.CAS.Domain
    ''' <summary>
    ''' General functions that the pages share: the error log, start-up scripts and date strings.
    ''' </summary>
    Public Class GenFunction

        ''' <summary>
        ''' Appends the message, the two detail strings and the exception's details, with the time, to
        ''' App_Data/ErrorLog.txt of the site.
        ''' </summary>
        Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal detail As String, ByVal source As String)
            Dim logFile As String = System.Web.Hosting.HostingEnvironment.MapPath("~/App_Data/ErrorLog.txt")
            System.IO.File.AppendAllText(logFile, Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & message & " " & detail & " " & source & _
                Environment.NewLine & Convert.ToString(ex) & Environment.NewLine)
        End Sub

        ''' <summary>
        ''' Registers the script to run in the browser once the page, or the UpdatePanel's part of it, is
        ''' back. Every caller passes False for the last argument, which adds nothing.
        ''' </summary>
        Public Sub RunScript(ByVal page As System.Web.UI.Page, ByVal script As String, ByVal flag As Boolean)
            System.Web.UI.ScriptManager.RegisterStartupScript(page, page.GetType(), script, script, True)
        End Sub

        ''' <summary>
        ''' The date in the given format, in the invariant culture.
        ''' </summary>
        Public Function GetDateString(ByVal value As Date, ByVal format As String) As String
            Return value.ToString(format, System.Globalization.CultureInfo.InvariantCulture)
        End Function
    End Class
End Namespace
