Imports System.IO
Imports Serilog


''' <summary>
''' Holds one shared Serilog file logger for activity, warning and error lines, written to a
''' LogFiles folder under the given project directory. Setup must run before any Log method, since
''' Log stays Nothing until Setup runs. CloseLogger disposes the logger at shutdown so
''' pending lines are flushed.
''' </summary>
Public Module LoggerHelper
    Public Log As Serilog.Core.Logger
    Private logFilePath As String
    Public Enum Info
        SomeErrors
        Done
        Start
        [Error] = SomeErrors
        Success = Done
        Information = Done
        Warning = Start
    End Enum

    Public Sub Setup(projectFolderPath As String)
        Dim logFolderPath As String = Path.Combine(projectFolderPath, "LogFiles")
        If Not Directory.Exists(logFolderPath) Then
            Directory.CreateDirectory(logFolderPath)
        End If
        logFilePath = Path.Combine(logFolderPath, "userActivityLog.txt")
        Try
            ' The size cap 1073741824 is 1024×1024×1024 bytes, that is 1 GiB. Each line holds a
            ' millisecond timestamp with its UTC offset, a three-letter level such as INF, and the
            ' message, where :lj writes strings without quotes.
            Log = New LoggerConfiguration().MinimumLevel.Information().WriteTo.File(
                logFilePath,
                retainedFileCountLimit:=31,
                fileSizeLimitBytes:=1073741824,
                outputTemplate:="{Timestamp:yyyy-MM-dd HH:mm:ss.fff zzz} [{Level:u3}] {Message:lj}{NewLine}{Exception}"
            ).CreateLogger()
            Log.Information("New session started")

        Catch ex As Exception
            ' A failed configuration is written to the console, and Log falls back to a logger
            ' with no sinks, so later Log calls write nothing.
            Console.WriteLine($"Error setting up logger: {ex.Message}")
            Log = New LoggerConfiguration().CreateLogger()
        End Try
    End Sub
    Public Sub CloseLogger()
        If Log IsNot Nothing Then
            Log.Dispose()
        End If
    End Sub
    Public Sub LogActivity(activity As String)
        Log.Information("User activity: {Activity}", activity)
    End Sub

    Public Sub LogWarning(warningMessage As String)
        Log.Warning("Warning: {WarningMessage}", warningMessage)
    End Sub
    Public Sub LogError(errorMessage As String)
        Log.Error("Error occurred: {ErrorMessage}", errorMessage)
    End Sub
    Public Function GetLogFilePath() As String
        Return logFilePath
    End Function
End Module
