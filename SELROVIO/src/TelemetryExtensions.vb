Imports System.ComponentModel
Imports Microsoft.ApplicationInsights.DataContracts
Imports Microsoft.Win32
Imports System.Configuration
Imports System.Reflection
Imports System.Text
Imports System.Security.Cryptography

''' <summary>
''' Common helpers for telemetry: property normalization and severity mapping.
''' </summary>
Public Module TelemetryExtensions

    ''' <summary>
    ''' Enumerates telemetry event names used throughout the application.
    ''' </summary>
    Public Enum TelemetryEvent
        ''' <summary>
        ''' The Description text holds the snake_case event name, kept separate from the member
        ''' name, so the two can differ.
        ''' </summary>
        <Description("application_started")>
        ApplicationStarted

        <Description("application_closed")>
        ApplicationClosed

        <Description("plant_download_started")>
        PlantDownloadStarted

        <Description("plant_download_completed")>
        PlantDownloadCompleted

        <Description("plant_download_failed")>
        PlantDownloadFailed
    End Enum
    ''' <summary>
    ''' Enumerates common telemetry property keys so callers avoid raw strings.
    ''' </summary>
    Public Enum TelemetryProperty
        ''' <summary>
        ''' ConfigureContext in UsageTelemetry turns these members into its global property keys
        ''' through EnumUtils.GetDescription.
        ''' </summary>
        <Description("environment")>
        Environment

        <Description("installationId")>
        InstallationId

        <Description("applicationVersion")>
        ApplicationVersion

        <Description("gitVersion")>
        GitVersion

        <Description("pcInfo")>
        PcInfo

        <Description("processArchitecture")>
        ProcessArchitecture

        <Description("applicationName")>
        ApplicationName

        <Description("applicationMode")>
        ApplicationMode
    End Enum
    ''' <summary>
    ''' Enumerates telemetry severity levels used across the application.
    ''' </summary>
    Public Enum TelemetrySeverity
        ''' <summary>
        ''' Each member has a same-named SeverityLevel counterpart that MapSeverity returns.
        ''' </summary>
        Verbose
        Information
        Warning
        ''' <summary>
        ''' Brackets let the reserved word Error serve as a member name.
        ''' </summary>
        [Error]
        Critical
    End Enum


    ''' <summary>
    ''' Maps telemetry severity levels to Application Insights levels.
    ''' </summary>
    ''' <param name="severity">Input level.</param>
    ''' <returns>Application Insights <c>SeverityLevel</c>.</returns>
    Public Function MapSeverity(severity As TelemetrySeverity) As SeverityLevel
        ' Every defined member maps to its same-named level. Only a value outside the enum, such
        ' as CType(9, TelemetrySeverity), reaches Case Else and becomes Information.
        Select Case severity
            Case TelemetrySeverity.Verbose
                Return SeverityLevel.Verbose
            Case TelemetrySeverity.Information
                Return SeverityLevel.Information
            Case TelemetrySeverity.Warning
                Return SeverityLevel.Warning
            Case TelemetrySeverity.Error
                Return SeverityLevel.Error
            Case TelemetrySeverity.Critical
                Return SeverityLevel.Critical
            Case Else
                Return SeverityLevel.Information
        End Select
    End Function
    ''' <summary>
    ''' Calculates a SHA256 hash and returns it as lowercase hex.
    ''' </summary>
    ''' <param name="input">Input string.</param>
    ''' <returns>Lowercase hexadecimal SHA256 hash.</returns>
    Public Function HashStable(input As String) As String
        ' A Nothing input is hashed as an empty string instead of throwing, so the result is
        ' always a 64-character hex string.
        If input Is Nothing Then input = String.Empty
        Return HashStable(Encoding.UTF8.GetBytes(input))
    End Function
    ''' <summary>
    ''' Calculates a SHA256 hash from bytes and returns it as lowercase hex.
    ''' </summary>
    ''' <param name="bytes">Input bytes.</param>
    ''' <returns>Lowercase hexadecimal SHA256 hash.</returns>
    Public Function HashStable(bytes As Byte()) As String
        ' Using disposes the hash object after each call, and nothing is cached between calls.
        Using sha As SHA256 = SHA256.Create()
            Dim hash As Byte() = sha.ComputeHash(bytes)
            ' SHA-256 yields 32 bytes and each byte becomes two hex digits, so a capacity of 64 is
            ' exact.
            Dim sb As New StringBuilder(hash.Length * 2)

            For Each b As Byte In hash
                ' The x2 format pads to two lowercase digits, so byte 10 becomes 0a and byte 255
                ' becomes ff, which keeps the output a fixed length.
                sb.Append(b.ToString("x2"))
            Next

            Return sb.ToString()
        End Using
    End Function

    ''' <summary>
    ''' Read Windows PC Name and Version.
    ''' </summary>
    ''' <returns>String</returns>
    Public Function GetPcInfo() As String
        ' Any failure lands in Catch and yields unknown: a missing key, a missing value or a
        ' non-numeric build.
        Try
            Using reg = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion")
                Dim productName As String = reg.GetValue("ProductName").ToString()
                Dim buildNumber As Integer = Int32.Parse(reg.GetValue("CurrentBuild").ToString())

                ' ProductName is rewritten only when the build is 22000 or higher. For example,
                ' Windows 10 Pro with build 22631 is reported as Windows 11 Pro, while build 19045
                ' keeps the text unchanged.
                If buildNumber >= 22000 Then
                    productName = productName.Replace("Windows 10", "Windows 11")
                End If

                Return productName
            End Using
        Catch
            Return "unknown"
        End Try
    End Function
    ''' <summary>
    ''' Builds a stable installation identifier based on machine name and current user.
    ''' </summary>
    ''' <returns>Format "machine|domain|username".</returns>
    Public Function GetInstallationId() As String
        ' The raw value names the machine, domain and user. UsageTelemetry passes it through
        ' HashStable and keeps only the hash.
        Dim domain = Environment.UserDomainName
        Dim username = Environment.UserName
        Dim machine = Environment.MachineName
        Return $"{machine}|{domain}|{username}"
    End Function
    ''' <summary>
    ''' Determines the environment name shared with telemetry context.
    ''' </summary>
    ''' <returns>Environment name (from configuration, otherwise QUA or PROD).</returns>
    Public Function GetEnvironmentName() As String
        ' Prefer an explicit environment value in App.config if provided.
        Dim envFromConfig As String = ConfigurationManager.AppSettings("ApplicationEnvironment")
        ' A non-blank ApplicationEnvironment setting wins outright and is returned exactly as
        ' written, with no check on its value.
        If Not String.IsNullOrWhiteSpace(envFromConfig) Then
            Return envFromConfig
        End If

        Dim gitVersion As String = GetGitVersion()
        ' On failure GetGitVersion returns unknown rather than blank, and unknown contains no
        ' devel, so the result is PROD. A product version such as 2.1.0-develop.7 matches without
        ' regard to case and yields QUA.
        Dim isDevelop As Boolean = (Not String.IsNullOrWhiteSpace(gitVersion)) AndAlso gitVersion.IndexOf("devel", StringComparison.OrdinalIgnoreCase) >= 0

        If isDevelop Then Return "QUA"
        Return "PROD"
    End Function
    ''' <summary>
    ''' Reads the assembly file version from the entry or executing assembly.
    ''' </summary>
    ''' <returns>Version string.</returns>
    Public Function GetApplicationVersion() As String
        Try
            ' GetEntryAssembly can return Nothing when the process was not started from a managed
            ' executable, so the executing assembly serves as the fallback.
            Dim asm = Assembly.GetEntryAssembly()
            If asm Is Nothing Then asm = Assembly.GetExecutingAssembly()
            ' The file version resource is preferred. Only when it is blank is the assembly
            ' version used, and any exception returns unknown.
            Dim fileVersion As String = FileVersionInfo.GetVersionInfo(asm.Location).FileVersion
            If Not String.IsNullOrWhiteSpace(fileVersion) Then Return fileVersion
            Dim version As Version = asm.GetName().Version
            Return If(version Is Nothing, "unknown", version.ToString())
        Catch
            Return "unknown"
        End Try
    End Function
    ''' <summary>
    ''' Reads Git version from assembly metadata, returning "unknown" on failure.
    ''' </summary>
    ''' <returns>Version string.</returns>
    Public Function GetGitVersion() As String
        Try
            Dim asm = Assembly.GetEntryAssembly()
            If asm Is Nothing Then asm = Assembly.GetExecutingAssembly()

            ' ProductVersion comes from the file's version resource, which GetEnvironmentName
            ' scans for devel. A blank value and any exception both give unknown.
            Dim info As FileVersionInfo = FileVersionInfo.GetVersionInfo(asm.Location)
            If String.IsNullOrWhiteSpace(info.ProductVersion) Then Return "unknown"
            Return info.ProductVersion
        Catch
            Return "unknown"
        End Try
    End Function


End Module
