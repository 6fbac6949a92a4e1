' Stand-in for DevExpress.XtraTreeList.Nodes and .Columns: tree nodes holding one value per column
' (or the bound record) and the designed or generated columns.
Imports System.ComponentModel
Imports DevExpress.Utils

Namespace DevExpress.XtraTreeList.Nodes

    Public Class TreeListNode
        Friend ReadOnly Values As New List(Of Object)
        Friend Record As Object
        Friend Owner As TreeListNodes
        Friend RevealPass As Integer
        Private ReadOnly _tree As TreeList
        Private _expanded As Boolean
        Private _visible As Boolean = True
        Private _checked As Boolean

        Friend Sub New(tree As TreeList, id As Integer)
            _tree = tree
            Me.Id = id
            Nodes = New TreeListNodes(tree, Me)
        End Sub

        Public ReadOnly Property Id As Integer
        Public ReadOnly Property Nodes As TreeListNodes
        Public Property Tag As Object

        Public ReadOnly Property TreeList As TreeList
            Get
                Return _tree
            End Get
        End Property

        Public ReadOnly Property ParentNode As TreeListNode
            Get
                Return If(Owner Is Nothing, Nothing, Owner.Parent)
            End Get
        End Property

        Public ReadOnly Property RootNode As TreeListNode
            Get
                Return If(ParentNode Is Nothing, Me, ParentNode.RootNode)
            End Get
        End Property

        ''' <summary>
        ''' HasChildren is computed here from the child count and cannot be set, unlike DevExpress,
        ''' where it can also be set to show an expand button before any child exists; the Expanded
        ''' setter therefore refuses every node that has no children yet.
        ''' </summary>
        Public ReadOnly Property HasChildren As Boolean
            Get
                Return Nodes.Count > 0
            End Get
        End Property

        Public ReadOnly Property Level As Integer
            Get
                Return If(ParentNode Is Nothing, 0, ParentNode.Level + 1)
            End Get
        End Property

        ''' <summary>Expanding raises BeforeExpand (CanExpand = False vetoes); a leaf stays collapsed.</summary>
        Public Property Expanded As Boolean
            Get
                Return _expanded
            End Get
            Set(value As Boolean)
                If value = _expanded Then Return
                If value Then
                    If Not HasChildren Then Return
                    Dim e As New BeforeExpandEventArgs(Me)
                    _tree.OnBeforeExpand(e)
                    If Not e.CanExpand Then Return
                End If
                _expanded = value
                If Not value Then _tree.OnCollapsed(Me)
                _tree.InvalidateView()
            End Set
        End Property

        Friend Sub SetExpandedSilently(value As Boolean)
            _expanded = value
        End Sub

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                If value Then RevealPass = _tree.FilterPass
                _tree.InvalidateView()
            End Set
        End Property

        Friend Sub SetVisibleSilently(value As Boolean)
            _visible = value
        End Sub

        ''' <summary>
        ''' Only a two-state Checked exists in this stub, unlike DevExpress, whose nodes also have a
        ''' CheckState that can be Indeterminate.
        ''' </summary>
        Public Property Checked As Boolean
            Get
                Return _checked
            End Get
            Set(value As Boolean)
                _checked = value
                _tree.InvalidateView()
            End Set
        End Property

        ''' <summary>columnId: column index, field name or TreeListColumn.</summary>
        Public Function GetValue(columnId As Object) As Object
            Return _tree.GetNodeValue(Me, columnId)
        End Function

        Public Sub SetValue(columnId As Object, value As Object)
            _tree.SetNodeValue(Me, columnId, value)
        End Sub

        Public Sub Expand()
            Expanded = True
        End Sub

        Public Sub Collapse()
            Expanded = False
        End Sub

        Public Sub ExpandAll()
            Expanded = True
            For Each n In Nodes.ToList()
                n.ExpandAll()
            Next
        End Sub
    End Class

    Public Class TreeListNodes
        Implements IEnumerable(Of TreeListNode)

        Friend ReadOnly List As New List(Of TreeListNode)
        Friend ReadOnly Parent As TreeListNode
        Private ReadOnly _tree As TreeList

        Friend Sub New(tree As TreeList, parent As TreeListNode)
            _tree = tree
            Me.Parent = parent
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As TreeListNode
            Get
                Return List(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Public ReadOnly Property FirstNode As TreeListNode
            Get
                Return List.FirstOrDefault()
            End Get
        End Property

        Public ReadOnly Property LastNode As TreeListNode
            Get
                Return List.LastOrDefault()
            End Get
        End Property

        ''' <summary>Appends a child of this collection's parent (see TreeList.AppendNode).</summary>
        Public Function Add(nodeData As Object) As TreeListNode
            Return _tree.AppendNode(nodeData, Parent)
        End Function

        ''' <summary>Deletes the node (in bound mode also its record) wherever it sits in the tree.</summary>
        Public Sub Remove(node As TreeListNode)
            _tree.DeleteNode(node)
        End Sub

        ''' <summary>Removes the nodes only; a bound data source keeps its records.</summary>
        Public Sub Clear()
            _tree.ClearNodes(Me)
        End Sub

        Public Function IndexOf(node As TreeListNode) As Integer
            Return List.IndexOf(node)
        End Function

        Public Function GetEnumerator() As IEnumerator(Of TreeListNode) Implements IEnumerable(Of TreeListNode).GetEnumerator
            Return List.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

End Namespace

Namespace DevExpress.XtraTreeList.Columns

    Public Class TreeListOptionsColumn
        Public Property AllowEdit As Boolean = True
        Public Property [ReadOnly] As Boolean
        Public Property AllowMove As Boolean = True
        Public Property AllowSize As Boolean = True
        Public Property FixedWidth As Boolean
        Public Property ShowInCustomizationForm As Boolean = True
    End Class

    Public Class TreeListOptionsColumnFilter
        Public Property AllowFilter As Boolean = True
    End Class

    Public Class TreeListColumn
        Inherits ColumnBase

        Friend Tree As TreeList
        Public ReadOnly Property AppearanceCell As New AppearanceObject
        Public ReadOnly Property OptionsColumn As New TreeListOptionsColumn
        Public ReadOnly Property OptionsFilter As New TreeListOptionsColumnFilter

        Friend Overrides Function VisibleCount() As Integer
            Return If(Tree Is Nothing, 0, Tree.Columns.Where(Function(c) c.Visible).Count())
        End Function

        Friend Overrides Sub Changed()
            Tree?.InvalidateView()
        End Sub
    End Class

    Public Class TreeListColumnCollection
        Inherits ObjectModel.Collection(Of TreeListColumn)

        Private ReadOnly _tree As TreeList

        Friend Sub New(tree As TreeList)
            _tree = tree
        End Sub

        ''' <summary>The column bound to fieldName, or Nothing.</summary>
        Default Public Overloads ReadOnly Property Item(fieldName As String) As TreeListColumn
            Get
                Return ColumnByFieldName(fieldName)
            End Get
        End Property

        Public Function ColumnByFieldName(fieldName As String) As TreeListColumn
            Return Me.FirstOrDefault(Function(c) c.FieldName = fieldName)
        End Function

        Public Sub AddRange(columns As TreeListColumn())
            For Each c In columns
                Add(c)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As TreeListColumn)
            MyBase.InsertItem(index, item)
            item.Tree = _tree
            _tree.InvalidateView()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Me(index).Tree = Nothing
            MyBase.RemoveItem(index)
            _tree.InvalidateView()
        End Sub
    End Class

End Namespace
