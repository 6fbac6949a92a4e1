''' <summary>
''' Process-wide cancel flag. It stays set until Reset is called, so a new operation started without
''' Reset sees the earlier request.
''' </summary>
Public Class DownloadCancellationManager
    Private Shared _cancelRequested As Boolean = False

    Public Shared Sub RequestCancel()
        _cancelRequested = True
    End Sub

    Public Shared Sub Reset()
        _cancelRequested = False
    End Sub

    Public Shared ReadOnly Property IsCancellationRequested As Boolean
        Get
            Return _cancelRequested
        End Get
    End Property
End Class
