''' <summary>
''' Holds the details of the tree node that has focus. Every field is public and mutable, so callers
''' read and overwrite them directly.
''' </summary>
Public Class FocusedNodeInfo
    Public Name As String
    Public Level As TreeNodeLevel
    Public PlantId As Integer
    Public Type As TypeComponent
    Public Bus As String
    Public ParentType As TypeComponent
    Public Oid As String
    ''' <summary>
    ''' Neither constructor sets this flag, so it stays False until a caller assigns it.
    ''' </summary>
    Public locked As Boolean

    ''' <summary>
    ''' On a keyboard node Bus holds the keyboard's "bus.address"; this is the address.
    ''' </summary>
    Public ReadOnly Property kbdID As Integer
        Get
            Return CInt(Bus.Split("."c)(1))
        End Get
    End Property

    Sub New()

    End Sub

    ''' <summary>
    ''' ParentType falls back to TypeComponent.NONE when omitted, and locked is left False.
    ''' </summary>
    Sub New(name As String, level As TreeNodeLevel, plantId As Integer, type As TypeComponent, bus As String, oid As String, Optional parentType As TypeComponent = TypeComponent.NONE)
        Me.Name = name
        Me.Level = level
        Me.PlantId = plantId
        Me.Type = type
        Me.Bus = bus
        Me.ParentType = parentType
        Me.Oid = oid
    End Sub

    Public Overloads Function ToString() As String


    End Function
End Class
