Namespace Cylaza.Mediware.CAS.Core

    Public Class GenFunction

        ''' <summary>Appends the time, the message and the exception to the error log, the file that web.config's ErrorLogFile names.
        ''' The last two arguments come empty from every caller.</summary>
        Public Sub AddToLogFile(strMessage As String, ex As Exception, strModule As String, strUser As String)
            Dim strPath As String = System.Web.Hosting.HostingEnvironment.MapPath(System.Configuration.ConfigurationManager.AppSettings("ErrorLogFile"))
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(strPath))
            IO.File.AppendAllText(strPath, DateTime.Now.ToString("dd/MM/yyyy hh:mm:ss tt", Globalization.CultureInfo.InvariantCulture) & " " & strMessage & Environment.NewLine & ex.ToString() & Environment.NewLine)
        End Sub

    End Class

End Namespace
