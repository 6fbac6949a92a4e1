Public Class ChangeDeviceStates
    Public CurrentState As Boolean
    Public Property Name As String

    ''' <summary>
    ''' Returns True and stores newState only when it differs from CurrentState, so each transition
    ''' is reported once.
    ''' </summary>
    Public Function IsChanged(newState As Boolean) As Boolean
        If CurrentState <> newState Then
            CurrentState = newState
            Return True
        End If

        Return False
    End Function
End Class
