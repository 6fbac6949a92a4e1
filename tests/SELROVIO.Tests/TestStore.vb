''' <summary>
''' Points the program's store folder (the DEFAULT_STORE_PATH setting) at a new empty folder.
''' </summary>
Public Module TestStore
    Public Function Create() As String
        Dim store = Path.Combine(Path.GetTempPath(), "selrovio-tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(store)
        SettingsManager.UpdateLibrarySettings(store)
        Return store
    End Function
End Module
