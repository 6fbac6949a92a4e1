''' <summary>
''' Hands a project that SdCardHelper.Load extracted from an SD card to the program, which opens it
''' and reports through the ByRef result whether it did. With no handler the result is False.
''' </summary>
Public Class SdCardHelperEvents
    Public Shared Event BlpFileExtracted(filePath As String, tempPath As String, ByRef result As Boolean)

    Public Shared Function RaiseBlpExtracted(blpPath As String, projectPath As String) As Boolean
        Dim result As Boolean = False
        RaiseEvent BlpFileExtracted(blpPath, projectPath, result)
        Return result
    End Function
End Class
