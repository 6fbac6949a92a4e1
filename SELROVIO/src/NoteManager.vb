Public Class NoteManager
    Public Shared PopupForm As Form

    ''' <summary>
    ''' Closes any earlier popup first, so at most one note popup is tracked here at a time.
    ''' </summary>
    Public Shared Sub ShowPopup(ByVal form As Form)
        ClosePopup()
        PopupForm = form
        form.Show()
    End Sub

    Public Shared Sub ClosePopup()
        If PopupForm IsNot Nothing Then
            ' A popup that is already disposed is not closed again; only the reference is dropped.
            If Not PopupForm.IsDisposed Then PopupForm.Close()
            PopupForm = Nothing
        End If
    End Sub

End Class
