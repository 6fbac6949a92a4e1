''' <summary>
''' Groups Chiave items under a name that can be changed later; being itself a list, it finds a
''' member by searching in order on Nome, returning the first exact, case-sensitive match or Nothing
''' when none matches.
''' </summary>
Public Class Gruppo
    Inherits List(Of Chiave)

    Private m_nome As String

    Public Sub New(nome As String)
        m_nome = nome
    End Sub

    Public Property Nome As String
        Get
            Return m_nome
        End Get
        Set(value As String)
            m_nome = value
        End Set
    End Property

    Public Function GetChiaveByNome(nomeChiave As String) As Chiave
        For Each item As Chiave In Me
            If item.Nome = nomeChiave Then
                Return item
            End If
        Next
        Return Nothing
    End Function

End Class
