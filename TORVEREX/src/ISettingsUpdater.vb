''' <summary>
''' Receives a new storage path whenever the settings location changes.
''' </summary>
Public Interface ISettingsUpdater
    Sub UpdateStorePath(ByVal newPath As String)
End Interface
