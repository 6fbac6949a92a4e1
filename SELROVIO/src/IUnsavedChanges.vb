''' <summary>
''' Reports whether changes are pending and offers a way to revert them.
''' </summary>
Public Interface IUnsavedChanges

    ReadOnly Property HasUnsavedChanges As Boolean

    Sub RevertState()
End Interface
