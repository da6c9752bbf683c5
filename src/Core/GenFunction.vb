Namespace Cylaza.Sysatro.CAS.Core
    Public Class GenFunction
        ''' <summary>The date, given as text or as a date, in the given format.</summary>
        Public Function GetDateString(ByVal value As Object, ByVal format As String) As String
            Return CDate(value).ToString(format)
        End Function

        ''' <summary>Sends a request without a signed-in user to the login page and ends it there.</summary>
        Public Sub CheckSession()
            Dim context As System.Web.HttpContext = System.Web.HttpContext.Current
            If context.Session("UserName") Is Nothing Then
                context.Response.Redirect("~/Login.aspx")
            End If
        End Sub

        ''' <summary>Appends a dated entry to the log file named by the LogFile setting in Web.config.</summary>
        Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal text1 As String, ByVal text2 As String)
            Dim path As String = System.Web.Hosting.HostingEnvironment.MapPath(System.Configuration.ConfigurationManager.AppSettings("LogFile"))
            System.IO.File.AppendAllText(path, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & message & " " & text1 & " " & text2 &
                Environment.NewLine & ex.ToString() & Environment.NewLine)
        End Sub
    End Class
End Namespace
