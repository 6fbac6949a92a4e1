''' <summary>
''' Holds one key's name and value, as FileIni adds them to a Gruppo.
''' </summary>
Public Class Chiave
    Public Property Nome As String
    Public Property Valore As String
    Public Sub New(nomeChiave As String, valoreChiave As String)
        Nome = nomeChiave
        Valore = valoreChiave
    End Sub
End Class
