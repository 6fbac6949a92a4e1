' Stand-in for CrashReporter.NET (NuGet CrashReporter.NET.Official), which no registry here serves:
' it sends nothing and appends each report to a file in the temp folder.
Imports System.IO
Imports System.Text
Imports System.Windows.Forms

Public Class ReportCrash
    ''' <summary>Where every report is appended: %TEMP%\CrashReporterDotNET.log.</summary>
    Private Shared ReadOnly ReportFile As String = Path.Combine(Path.GetTempPath(), "CrashReporterDotNET.log")

    Private ReadOnly _toEmail As String

    ''' <summary>When False, Send also tells the user where the report was kept.</summary>
    Public Property Silent As Boolean
    Public Property ShowScreenshotTab As Boolean
    Public Property IncludeScreenshot As Boolean
    Public Property AnalyzeWithDoctorDump As Boolean
    Public Property DoctorDumpSettings As DoctorDumpSettings
    Public Property DeveloperMessage As String = ""

    Public Sub New(toEmail As String)
        _toEmail = toEmail
    End Sub

    Public Sub Send(exception As Exception)
        Dim app = Reflection.Assembly.GetEntryAssembly()?.GetName()
        Dim report As New StringBuilder
        report.AppendLine($"===== {Date.Now:yyyy-MM-dd HH:mm:ss} {app?.Name} {app?.Version}")
        report.AppendLine($"For: {_toEmail}; application ID: {DoctorDumpSettings?.ApplicationID}")
        If Not String.IsNullOrEmpty(DeveloperMessage) Then report.AppendLine(DeveloperMessage)
        report.AppendLine(exception?.ToString())
        File.AppendAllText(ReportFile, report.ToString())
        If Not Silent Then MessageBox.Show("The crash report was saved to " & ReportFile, app?.Name)
    End Sub

    ''' <summary>Nothing is ever sent, so no report is left waiting: there is nothing to retry.</summary>
    Public Sub RetryFailedReports()
    End Sub
End Class

Public Class DoctorDumpSettings
    Public Property ApplicationID As Guid
    Public Property OpenReportInBrowser As Boolean
End Class
