Imports System.Globalization
Imports System.IO
Imports System.Web.Hosting

Namespace Cylaza.Sysatro.CAS.Core
    Public Class GenFunction
        ' Parses Text exactly in Format, in the current culture.
        Public Function ConvertToDate(ByVal Text As String, ByRef Result As Date, ByVal Format As String) As Boolean
            Return Date.TryParseExact(Text, Format, CultureInfo.CurrentCulture, DateTimeStyles.None, Result)
        End Function

        ' Appends the time, the message and the exception to the site's log file,
        ' App_Data/ErrorLog.txt.
        Public Sub AddToLogFile(ByVal Message As String, ByVal ex As Exception, ByVal UserCode As String, ByVal PageName As String)
            Dim logFile As String = HostingEnvironment.MapPath("~/App_Data/ErrorLog.txt")
            Directory.CreateDirectory(Path.GetDirectoryName(logFile))
            File.AppendAllText(logFile, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & Message & Environment.NewLine & Convert.ToString(ex) & Environment.NewLine)
        End Sub
    End Class
End Namespace
