''' <summary>
''' None is 0, so an uninitialised ViewResult reads as None.
''' </summary>
Public Enum ViewResult

    None

    Ok

    Cancel

    OpenFailed

    Done = Ok
End Enum
