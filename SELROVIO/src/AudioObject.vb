Public Class AudioObject
    ''' <summary>
    ''' AudioType values: No_Used is the 0 of the "No Used" entries.
    ''' </summary>
    Public Enum Kind
        No_Used
    End Enum

    Public Property FileName As String

    Public Property AudioType As Integer

    Public Property Type As String

    Public Property AudioName As String

    Public ReadOnly Property Id As Integer

    ''' <summary>
    ''' AudioName starts out equal to fileName; Id can only be set here, while the other properties
    ''' stay writable afterwards.
    ''' </summary>
    Public Sub New(id As Integer, audioType As Integer, fileName As String, type As String)

        Me.Id = id
        Me.AudioType = audioType
        Me.FileName = fileName
        Me.AudioName = fileName
        Me.Type = type
    End Sub
End Class
