' Stand-in for the option objects, enums and event arguments of DevExpress.XtraTreeList.
Imports DevExpress.Utils
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Nodes

Namespace DevExpress.XtraTreeList

    Public Enum TreeListState
        Regular
        Editing
        ColumnDragging
        NodeDragging
        Selecting
    End Enum

    Public Enum TreeListEditorShowMode
        [Default]
        MouseDown
        MouseUp
        Click
        MouseDownFocused
        DoubleClick
    End Enum

    Public Enum ShowFilterPanelMode
        [Default]
        ShowAlways
        Never
    End Enum

    Public Enum LineStyle
        None
        Percent50
        Dark
        Light
        Wide
        Large
        Solid
    End Enum

    Public Enum HitInfoType
        None
        Cell
        Column
        Button
        Row
        Empty
        ColumnEdge
        RowIndicator
        SummaryFooter
    End Enum

    ''' <summary>Selected nodes; without multi-select it holds the focused node.</summary>
    Public Class TreeListMultiSelection
        ''' <summary>
        ''' Only Clear and Contains read this list in this stub, while DevExpress's
        ''' TreeListMultiSelection is also an indexed collection with Count, Add and Remove.
        ''' </summary>
        Friend ReadOnly List As New List(Of TreeListNode)

        Public Sub Clear()
            List.Clear()
        End Sub

        Public Function Contains(node As TreeListNode) As Boolean
            Return List.Contains(node)
        End Function
    End Class

    Public Class TreeListAppearanceCollection
        Public ReadOnly Property Caption As New AppearanceObject
        Public ReadOnly Property FocusedRow As New AppearanceObject
        Public ReadOnly Property HeaderPanel As New AppearanceObject
        Public ReadOnly Property HeaderPanelBackground As New AppearanceObject
        Public ReadOnly Property HorzLine As New AppearanceObject
        Public ReadOnly Property VertLine As New AppearanceObject
        Public ReadOnly Property Separator As New AppearanceObject
        Public ReadOnly Property TreeLine As New AppearanceObject
    End Class

    Public Class TreeListOptionsBehavior
        Public Property EditorShowMode As TreeListEditorShowMode
        Public Property [ReadOnly] As Boolean
    End Class

    Public Class TreeListOptionsCustomization
        Public Property AllowColumnMoving As Boolean = True
        Public Property AllowFilter As Boolean = True
    End Class

    Public Class TreeListOptionsFilter
        Public Property AllowColumnMRUFilterList As Boolean = True
        Public Property AllowFilterEditor As Boolean = True
        Public Property AllowMRUFilterList As Boolean = True
        ''' <summary>Filtering expands the parents of the nodes it shows.</summary>
        Public Property ExpandNodesOnFiltering As Boolean
    End Class

    Public Class TreeListOptionsFind
        Public Property AllowFindPanel As Boolean = True
    End Class

    Public Class TreeListOptionsMenu
        Public Property EnableColumnMenu As Boolean = True
        Public Property EnableFooterMenu As Boolean = True
        Public Property EnableNodeMenu As Boolean = True
        Public Property ShowExpandCollapseItems As Boolean = True
    End Class

    Public Class TreeListOptionsPrint
        Public Property PrintAllNodes As Boolean
        Public Property PrintFilledTreeIndent As Boolean
        Public Property PrintImages As Boolean = True
        Public Property PrintReportFooter As Boolean = True
        Public Property PrintVertLines As Boolean = True
    End Class

    Public Class TreeListOptionsSelection
        Public Property EnableAppearanceFocusedCell As Boolean = True
        Public Property EnableAppearanceFocusedRow As Boolean = True
    End Class

    ''' <summary>ShowCheckBoxes draws node check boxes; ShowColumns shows the column headers.</summary>
    Public Class TreeListOptionsView
        Friend Owner As TreeList
        Private _showCheckBoxes As Boolean
        Private _showColumns As Boolean = True
        Private _autoWidth As Boolean = True

        ''' <summary>The shown columns fill the tree's width, in proportion to their widths.</summary>
        Public Property AutoWidth As Boolean
            Get
                Return _autoWidth
            End Get
            Set(value As Boolean)
                _autoWidth = value
                Owner?.InvalidateView()
            End Set
        End Property

        Public Property ShowCheckBoxes As Boolean
            Get
                Return _showCheckBoxes
            End Get
            Set(value As Boolean)
                _showCheckBoxes = value
                Owner?.InvalidateView()
            End Set
        End Property

        Public Property ShowColumns As Boolean
            Get
                Return _showColumns
            End Get
            Set(value As Boolean)
                _showColumns = value
                Owner?.InvalidateView()
            End Set
        End Property

        Public Property ShowFilterPanelMode As ShowFilterPanelMode
        Public Property ShowIndicator As Boolean = True
        Public Property TreeLineStyle As LineStyle
    End Class

    ''' <summary>
    ''' Holds only the hit kind and the node, unlike DevExpress, whose hit info also gives the
    ''' column under the point.
    ''' </summary>
    Public Class TreeListHitInfo
        Friend Sub New(type As HitInfoType, node As TreeListNode)
            HitInfoType = type
            Me.Node = node
        End Sub

        Public ReadOnly Property HitInfoType As HitInfoType
        Public ReadOnly Property Node As TreeListNode
    End Class

    Public Class NodeEventArgs
        Inherits EventArgs

        Public Sub New(node As TreeListNode)
            Me.Node = node
        End Sub

        Public ReadOnly Property Node As TreeListNode
    End Class

    Public Class FocusedNodeChangedEventArgs
        Inherits NodeEventArgs

        Public Sub New(oldNode As TreeListNode, node As TreeListNode)
            MyBase.New(node)
            Me.OldNode = oldNode
        End Sub

        Public ReadOnly Property OldNode As TreeListNode
    End Class

    ''' <summary>Raised while OldNode is still focused; CanFocus = False keeps it.</summary>
    Public Class BeforeFocusNodeEventArgs
        Inherits NodeEventArgs

        Public Sub New(oldNode As TreeListNode, node As TreeListNode)
            MyBase.New(node)
            Me.OldNode = oldNode
        End Sub

        Public ReadOnly Property OldNode As TreeListNode
        Public Property CanFocus As Boolean = True
    End Class

    Public Class BeforeExpandEventArgs
        Inherits NodeEventArgs

        Public Sub New(node As TreeListNode)
            MyBase.New(node)
        End Sub

        Public Property CanExpand As Boolean = True
    End Class

    Public Class CellValueChangedEventArgs
        Inherits NodeEventArgs

        Public Sub New(node As TreeListNode, column As TreeListColumn, value As Object)
            MyBase.New(node)
            Me.Column = column
            Me.Value = value
        End Sub

        Public ReadOnly Property Column As TreeListColumn
        Public ReadOnly Property Value As Object
    End Class

    Public Class CustomDrawNodeCellEventArgs
        Inherits EventArgs

        Public Sub New(node As TreeListNode, column As TreeListColumn, appearance As AppearanceObject)
            Me.Node = node
            Me.Column = column
            Me.Appearance = appearance
        End Sub

        Public ReadOnly Property Node As TreeListNode
        Public ReadOnly Property Column As TreeListColumn
        Public ReadOnly Property Appearance As AppearanceObject
    End Class

    Public Class GetCustomNodeCellStyleEventArgs
        Inherits CustomDrawNodeCellEventArgs

        Public Sub New(node As TreeListNode, column As TreeListColumn, appearance As AppearanceObject)
            MyBase.New(node, column, appearance)
        End Sub
    End Class

    Public Class GetCustomNodeCellEditEventArgs
        Inherits EventArgs

        Public Sub New(node As TreeListNode, column As TreeListColumn, item As DevExpress.XtraEditors.Repository.RepositoryItem)
            Me.Node = node
            Me.Column = column
            RepositoryItem = item
        End Sub

        Public ReadOnly Property Node As TreeListNode
        Public ReadOnly Property Column As TreeListColumn
        Public Property RepositoryItem As DevExpress.XtraEditors.Repository.RepositoryItem
    End Class

    ''' <summary>Visible starts as IsFitDefaultFilter (the find text match) and decides the node.</summary>
    Public Class CustomRowFilterEventArgs
        Inherits EventArgs

        Public Sub New(node As TreeListNode, fit As Boolean)
            Me.Node = node
            IsFitDefaultFilter = fit
            Visible = fit
        End Sub

        Public ReadOnly Property Node As TreeListNode
        Public ReadOnly Property IsFitDefaultFilter As Boolean
        Public Property Visible As Boolean
        Public Property Handled As Boolean
    End Class

    ''' <summary>
    ''' Carries only Allow in this stub, while the DevExpress arguments also give the menu and the
    ''' hit info.
    ''' </summary>
    Public Class PopupMenuShowingEventArgs
        Inherits EventArgs

        Public Property Allow As Boolean = True
    End Class

    ''' <summary>A node was added or removed.</summary>
    Public Class NodeChangedEventArgs
        Inherits NodeEventArgs

        ''' <summary>
        ''' Unlike DevExpress, whose NodeChangedEventArgs also has a ChangeType, this stub carries
        ''' only the node, so a handler cannot tell which change raised it.
        ''' </summary>
        Public Sub New(node As TreeListNode)
            MyBase.New(node)
        End Sub
    End Class

    ''' <summary>
    ''' Only mouse data is carried in this stub, while DevExpress's RowCellClickEventArgs also gives
    ''' the clicked Node and Column.
    ''' </summary>
    Public Class RowCellClickEventArgs
        Inherits MouseEventArgs

        Public Sub New(button As MouseButtons, clicks As Integer, x As Integer, y As Integer, delta As Integer)
            MyBase.New(button, clicks, x, y, delta)
        End Sub
    End Class

End Namespace
