Imports System.IO

''' <summary>
''' Shared autosave state for the whole application: off by default, every 60 minutes, keeping 10
''' copies.
''' </summary>
Public Class AutoSaveSettings
    Public Shared AutosaveEnabled As Boolean = False
    Public Shared AutosaveMinutes As Integer = 60
    Public Shared AutosaveCopies As Integer = 10
    ''' <summary>
    ''' Set once, when the class is first used, to a Backup subfolder of the library's default store
    ''' path.
    ''' </summary>
    Public Shared BackupFolder As String = IO.Path.Combine(TORVEREX.SettingsManager.getDEFAULT_STORE_PATH, "Backup")
    Public Shared WithEvents AutoSaveTimer As New Timer()
    Public Shared HandlerAttached As Boolean = False
    Public Shared ProjectOpenedHandlerAttached As Boolean = False
End Class
