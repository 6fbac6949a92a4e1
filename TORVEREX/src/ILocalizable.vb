''' <summary>
''' Implemented by types that can update their own localized text.
''' </summary>
Public Interface ILocalizable
    Sub Localize()
End Interface
