Namespace Cylaza.Sysatro.CAS.Core

    Public Class GenFunction

        ''' <summary>
        ''' Appends one entry to the site's error log, App_Data/ErrorLog.txt.
        ''' </summary>
        Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal firstDetail As String, ByVal secondDetail As String)
            ' The log lives under App_Data in the site's root folder, which AppDomainAppPath
            ' gives.
            Dim logFolder As String = IO.Path.Combine(System.Web.HttpRuntime.AppDomainAppPath, "App_Data")
            ' Creating App_Data first lets the first entry be written on a fresh site.
            IO.Directory.CreateDirectory(logFolder)
            ' Each entry is one timestamped line of message and details, then the exception text
            ' and a blank line; ex must not be Nothing.
            IO.File.AppendAllText(IO.Path.Combine(logFolder, "ErrorLog.txt"),
                DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + " " + message + " " + firstDetail + " " + secondDetail + Environment.NewLine +
                ex.ToString() + Environment.NewLine + Environment.NewLine)
        End Sub

    End Class

End Namespace
