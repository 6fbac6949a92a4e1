' Stand-in for DevExpress.XtraTreeList.TreeList: a tree of nodes with one value per column, shown in
' a DataGridView (indent, expand button and check box drawn in the first column). Unbound mode takes
' AppendNode/Nodes.Add; bound mode reads a list and its ChildListFieldName child lists.
Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Nodes

Namespace DevExpress.XtraTreeList

    Public Class TreeList
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly _grid As New InnerGrid
        Private _rows As New List(Of TreeListNode)
        Private _dataSource As Object
        Private _props As PropertyDescriptorCollection
        Private _nextId As Integer
        Private _focused As TreeListNode
        Private _focusedColumn As TreeListColumn
        Private _editor As BaseEdit
        Private _editNode As TreeListNode
        Private _editColumn As TreeListColumn
        Private _menu As ContextMenuStrip
        Private _findText As String = ""
        Private _filtering As Boolean
        Private _updateCount As Integer
        Private _dirty As Boolean
        Private _posted As Boolean
        Private _syncing As Boolean
        Private ReadOnly _defaultEdit As New RepositoryItemTextEdit
        Private ReadOnly _defaultCheck As New RepositoryItemCheckEdit
        ''' <summary>Number of the current filter pass; nodes shown by a handler during it keep showing.</summary>
        Friend FilterPass As Integer

        Public Event FocusedNodeChanged As EventHandler(Of FocusedNodeChangedEventArgs)
        Public Event BeforeFocusNode As EventHandler(Of BeforeFocusNodeEventArgs)
        Public Event BeforeExpand As EventHandler(Of BeforeExpandEventArgs)
        Public Event CellValueChanged As EventHandler(Of CellValueChangedEventArgs)
        Public Event CellValueChanging As EventHandler(Of CellValueChangedEventArgs)
        Public Event CustomDrawNodeCell As EventHandler(Of CustomDrawNodeCellEventArgs)
        Public Event NodeCellStyle As EventHandler(Of GetCustomNodeCellStyleEventArgs)
        Public Event CustomNodeCellEdit As EventHandler(Of GetCustomNodeCellEditEventArgs)
        Public Event CustomRowFilter As EventHandler(Of CustomRowFilterEventArgs)
        Public Event PopupMenuShowing As EventHandler(Of PopupMenuShowingEventArgs)
        Public Event NodeChanged As EventHandler(Of NodeChangedEventArgs)
        Public Event RowCellClick As EventHandler(Of RowCellClickEventArgs)
        Public Event HiddenEditor As EventHandler
        Public Event ShownEditor As EventHandler

        Public Sub New()
            Columns = New TreeListColumnCollection(Me)
            Nodes = New TreeListNodes(Me, Nothing)
            OptionsView.Owner = Me
            Size = New Size(200, 200)
            Controls.Add(_grid)
            AddHandler _grid.CurrentCellChanged, AddressOf Grid_CurrentCellChanged
            AddHandler _grid.CellMouseDown, AddressOf Grid_CellMouseDown
            AddHandler _grid.CellMouseClick, AddressOf Grid_CellMouseClick
            AddHandler _grid.CellMouseDoubleClick, AddressOf Grid_CellMouseDoubleClick
            AddHandler _grid.CellPainting, AddressOf Grid_CellPainting
            AddHandler _grid.Scroll, Sub(s, e) CloseEditor()
            AddHandler _grid.MouseDown, Sub(s, e) OnMouseDown(e)
            AddHandler _grid.MouseMove, Sub(s, e) OnMouseMove(e)
            AddHandler _grid.MouseUp, AddressOf Grid_MouseUp
            AddHandler _grid.MouseClick, Sub(s, e) OnMouseClick(e)
            AddHandler _grid.DoubleClick, Sub(s, e) OnDoubleClick(e)
            AddHandler _grid.KeyDown, Sub(s, e) OnKeyDown(e)
        End Sub

#Region "Properties"
        Public ReadOnly Property Columns As TreeListColumnCollection
        Public ReadOnly Property Nodes As TreeListNodes
        Public ReadOnly Property Selection As New TreeListMultiSelection
        Public ReadOnly Property RepositoryItems As New RepositoryItemCollection
        Public ReadOnly Property LookAndFeel As New DevExpress.LookAndFeel.UserLookAndFeel
        Public ReadOnly Property Appearance As New TreeListAppearanceCollection
        Public ReadOnly Property OptionsBehavior As New TreeListOptionsBehavior
        Public ReadOnly Property OptionsCustomization As New TreeListOptionsCustomization
        Public ReadOnly Property OptionsFilter As New TreeListOptionsFilter
        Public ReadOnly Property OptionsFind As New TreeListOptionsFind
        Public ReadOnly Property OptionsMenu As New TreeListOptionsMenu
        Public ReadOnly Property OptionsPrint As New TreeListOptionsPrint
        Public ReadOnly Property OptionsSelection As New TreeListOptionsSelection
        Public ReadOnly Property OptionsView As New TreeListOptionsView
        ''' <summary>
        ''' This stub only stores KeyFieldName and ParentFieldName and builds bound mode solely from
        ''' the ChildListFieldName child lists. The DevExpress TreeList, by contrast, turns a flat
        ''' data source into a tree by matching each record's ParentFieldName value to another
        ''' record's KeyFieldName.
        ''' </summary>
        Public Property KeyFieldName As String = ""
        Public Property ParentFieldName As String = ""
        Public Property ChildListFieldName As String = ""
        Public Property ToolTipController As DevExpress.Utils.ToolTipController
        Public Property ActiveFilterEnabled As Boolean = True
        Public Property BorderStyle As DevExpress.XtraEditors.Controls.BorderStyles
        Public Property FixedLineWidth As Integer = 2
        Public Property HorzScrollStep As Integer = 3
        Public Property MinWidth As Integer = 20
        Public Property TreeLevelWidth As Integer = 18

        ''' <summary>Shown by a right click whatever PopupMenuShowing's Allow says (by the stand-in, not by WinForms itself).</summary>
        Public Overrides Property ContextMenuStrip As ContextMenuStrip
            Get
                Return _menu
            End Get
            Set(value As ContextMenuStrip)
                _menu = value
            End Set
        End Property

        ''' <summary>A list (BindingList, DataView...); columns come from its item properties.</summary>
        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(value As Object)
                _dataSource = value
                _props = Nothing
                If value IsNot Nothing Then
                    _props = ListBindingHelper.GetListItemProperties(ListBindingHelper.GetList(value))
                    If Columns.Count = 0 Then
                        For Each p As PropertyDescriptor In _props
                            If p.Name <> ChildListFieldName Then Columns.Add(New TreeListColumn With {.FieldName = p.Name, .Caption = p.DisplayName, .VisibleIndex = Columns.Count})
                        Next
                    End If
                End If
                RefreshDataSource()
            End Set
        End Property

        Public Property FocusedNode As TreeListNode
            Get
                Return _focused
            End Get
            Set(value As TreeListNode)
                FocusNode(value)
            End Set
        End Property

        ''' <summary>Defaults to the first shown column.</summary>
        Public Property FocusedColumn As TreeListColumn
            Get
                Return If(_focusedColumn, Columns.Where(Function(c) c.Visible).OrderBy(Function(c) c.VisibleIndex).FirstOrDefault())
            End Get
            Set(value As TreeListColumn)
                If value Is _focusedColumn Then Return
                CloseEditor()
                _focusedColumn = value
            End Set
        End Property

        Public ReadOnly Property ActiveEditor As BaseEdit
            Get
                Return _editor
            End Get
        End Property

        Public ReadOnly Property State As TreeListState
            Get
                Return If(_editor Is Nothing, TreeListState.Regular, TreeListState.Editing)
            End Get
        End Property

        Public ReadOnly Property FindFilterText As String
            Get
                Return _findText
            End Get
        End Property

        ''' <summary>Rows on screen: shown nodes whose parents are all expanded.</summary>
        Public ReadOnly Property VisibleNodesCount As Integer
            Get
                Return AllNodes(True).Count
            End Get
        End Property
#End Region

#Region "Nodes"
        ''' <summary>
        ''' Adds a node under parent (Nothing, -1 = root, a node Id or a TreeListNode). nodeData is an
        ''' Object() of values in column order; other data fills no cell.
        ''' </summary>
        Public Function AppendNode(nodeData As Object, parent As Object) As TreeListNode
            Dim parentNode = TryCast(parent, TreeListNode)
            If parentNode Is Nothing AndAlso parent IsNot Nothing AndAlso CInt(parent) >= 0 Then
                Dim id = CInt(parent)
                parentNode = AllNodes().FirstOrDefault(Function(n) n.Id = id)
            End If
            Dim node = NewNode()
            If TypeOf nodeData Is Object() Then
                node.Values.AddRange(DirectCast(nodeData, Object()))
            End If
            Dim owner = If(parentNode Is Nothing, Nodes, parentNode.Nodes)
            node.Owner = owner
            owner.List.Add(node)
            RaiseEvent NodeChanged(Me, New NodeChangedEventArgs(node))
            If _focused Is Nothing AndAlso parentNode Is Nothing Then FocusNode(node)
            InvalidateView()
            Return node
        End Function

        Private Function NewNode() As TreeListNode
            _nextId += 1
            Return New TreeListNode(Me, _nextId - 1)
        End Function

        ''' <summary>Deletes node and its children; in bound mode also its record from the list.</summary>
        Public Sub DeleteNode(node As TreeListNode)
            If node Is Nothing OrElse node.Owner Is Nothing Then Return
            CloseEditor()
            If node.Record IsNot Nothing Then
                Dim list = If(node.ParentNode Is Nothing, ListBindingHelper.GetList(_dataSource), ChildList(node.ParentNode.Record))
                TryCast(list, IList)?.Remove(node.Record)
            End If
            Dim owner = node.Owner
            Dim index = owner.List.IndexOf(node)
            Dim hadFocus = IsInside(_focused, node)
            owner.List.Remove(node)
            node.Owner = Nothing
            Selection.List.Remove(node)
            RaiseEvent NodeChanged(Me, New NodeChangedEventArgs(node))
            If hadFocus Then
                FocusNode(If(index < owner.Count, owner(index), If(index > 0, owner(index - 1), owner.Parent)))
                If _focused IsNot Nothing AndAlso IsInside(_focused, node) Then _focused = Nothing
            End If
            InvalidateView()
        End Sub

        Friend Sub ClearNodes(owner As TreeListNodes)
            CloseEditor()
            If owner.List.Any(Function(n) IsInside(_focused, n)) Then _focused = Nothing
            Selection.List.RemoveAll(Function(n) owner.List.Any(Function(o) IsInside(n, o)))
            For Each n In owner.List
                n.Owner = Nothing
            Next
            owner.List.Clear()
            InvalidateView()
        End Sub

        Public Sub DeleteSelectedNodes()
            For Each n In Selection.List.ToList()
                DeleteNode(n)
            Next
        End Sub

        ''' <summary>True when node is inside (or is) root.</summary>
        Private Shared Function IsInside(node As TreeListNode, root As TreeListNode) As Boolean
            While node IsNot Nothing
                If node Is root Then Return True
                node = node.ParentNode
            End While
            Return False
        End Function

        ''' <summary>Nodes, parents before children: all of them, or only the rows on screen.</summary>
        Private Function AllNodes(Optional shownOnly As Boolean = False) As List(Of TreeListNode)
            Dim result As New List(Of TreeListNode)
            Collect(Nodes, result, shownOnly)
            Return result
        End Function

        Private Sub Collect(ns As TreeListNodes, result As List(Of TreeListNode), shownOnly As Boolean)
            For Each n In ns.List
                If shownOnly AndAlso Not IsShown(n) Then Continue For
                result.Add(n)
                If Not shownOnly OrElse n.Expanded Then Collect(n.Nodes, result, shownOnly)
            Next
        End Sub

        Private Function ChildList(record As Object) As IEnumerable
            If record Is Nothing OrElse ChildListFieldName = "" OrElse _props Is Nothing Then Return Nothing
            Dim p = _props.Find(ChildListFieldName, False)
            Return If(p Is Nothing, Nothing, TryCast(p.GetValue(record), IEnumerable))
        End Function

        ''' <summary>Rebuilds the nodes from the data source, keeping focus and expansion per record.</summary>
        Public Sub RefreshDataSource()
            If _props Is Nothing AndAlso _dataSource Is Nothing Then
                InvalidateView()
                Return
            End If
            CloseEditor()
            Dim expanded As New HashSet(Of Object)(AllNodes().Where(Function(n) n.Expanded AndAlso n.Record IsNot Nothing).Select(Function(n) n.Record))
            Dim oldFocus = _focused
            Nodes.List.Clear()
            Selection.List.Clear()
            Build(Nodes, ListBindingHelper.GetList(_dataSource), expanded)
            Dim all = AllNodes()
            Dim same = If(oldFocus Is Nothing, Nothing, all.FirstOrDefault(Function(n) n.Record Is oldFocus.Record))
            If same IsNot Nothing Then
                _focused = same
                Selection.List.Add(same)
            Else
                FocusNode(all.FirstOrDefault())
            End If
            If _findText <> "" Then RunFilter()
            InvalidateView()
        End Sub

        Private Sub Build(owner As TreeListNodes, records As IEnumerable, expanded As HashSet(Of Object))
            If records Is Nothing Then Return
            For Each r In records
                Dim n = NewNode()
                n.Record = r
                n.Owner = owner
                owner.List.Add(n)
                Build(n.Nodes, ChildList(r), expanded)
                n.SetExpandedSilently(n.HasChildren AndAlso expanded.Contains(r))
            Next
        End Sub

        Public Function GetDataRecordByNode(node As TreeListNode) As Object
            Return node?.Record
        End Function

        Public Function GetFocusedRowCellValue(column As Object) As Object
            Return If(_focused Is Nothing, Nothing, _focused.GetValue(column))
        End Function

        Public Function GetRowCellValue(node As TreeListNode, column As Object) As Object
            Return If(node Is Nothing, Nothing, node.GetValue(column))
        End Function

        ''' <summary>Column of a column index, field name or TreeListColumn (Nothing if none).</summary>
        Private Function ColumnOf(columnId As Object) As TreeListColumn
            If TypeOf columnId Is TreeListColumn Then Return DirectCast(columnId, TreeListColumn)
            If TypeOf columnId Is String Then Return Columns(CStr(columnId))
            Dim i = CInt(columnId)
            Return If(i >= 0 AndAlso i < Columns.Count, Columns(i), Nothing)
        End Function

        Private Function PropertyOf(columnId As Object) As PropertyDescriptor
            Dim name = If(TypeOf columnId Is String, CStr(columnId), ColumnOf(columnId)?.FieldName)
            Return If(name Is Nothing OrElse _props Is Nothing, Nothing, _props.Find(name, False))
        End Function

        ''' <summary>Index into the node's values: the column index, or Columns.Count+ for extra values.</summary>
        Private Function ValueIndex(columnId As Object) As Integer
            If TypeOf columnId Is TreeListColumn OrElse TypeOf columnId Is String Then
                Dim c = ColumnOf(columnId)
                Return If(c Is Nothing, -1, Columns.IndexOf(c))
            End If
            Return CInt(columnId)
        End Function

        Friend Function GetNodeValue(node As TreeListNode, columnId As Object) As Object
            If node.Record IsNot Nothing Then
                Dim p = PropertyOf(columnId)
                Return If(p Is Nothing, Nothing, p.GetValue(node.Record))
            End If
            Dim i = ValueIndex(columnId)
            Return If(i >= 0 AndAlso i < node.Values.Count, node.Values(i), Nothing)
        End Function

        ''' <summary>Stores the value and raises CellValueChanged.</summary>
        Friend Sub SetNodeValue(node As TreeListNode, columnId As Object, value As Object)
            If node.Record IsNot Nothing Then
                Dim p = PropertyOf(columnId)
                If p Is Nothing Then Return
                p.SetValue(node.Record, value)
            Else
                Dim i = ValueIndex(columnId)
                If i < 0 Then Return
                While node.Values.Count <= i
                    node.Values.Add(Nothing)
                End While
                node.Values(i) = value
            End If
            RaiseEvent CellValueChanged(Me, New CellValueChangedEventArgs(node, ColumnOf(columnId), value))
            InvalidateView()
        End Sub
#End Region

#Region "Focus, expansion, filtering"
        ''' <summary>Raises BeforeFocusNode (the old node still focused), then FocusedNodeChanged.</summary>
        Private Function FocusNode(node As TreeListNode) As Boolean
            If node Is _focused Then Return True
            CloseEditor()
            Dim old = _focused
            Dim e As New BeforeFocusNodeEventArgs(old, node)
            RaiseEvent BeforeFocusNode(Me, e)
            If Not e.CanFocus Then Return False
            _focused = node
            Selection.List.Clear()
            If node IsNot Nothing Then Selection.List.Add(node)
            SyncCurrentRow()
            RaiseEvent FocusedNodeChanged(Me, New FocusedNodeChangedEventArgs(old, node))
            Return True
        End Function

        Friend Sub OnBeforeExpand(e As BeforeExpandEventArgs)
            RaiseEvent BeforeExpand(Me, e)
        End Sub

        ''' <summary>A collapsed node takes the focus of a hidden child.</summary>
        Friend Sub OnCollapsed(node As TreeListNode)
            If _focused IsNot node AndAlso IsInside(_focused, node) Then FocusNode(node)
        End Sub

        Public Sub ExpandAll()
            For Each n In AllNodes()
                n.Expanded = True
            Next
        End Sub

        ''' <summary>Focuses the next row on screen.</summary>
        Public Sub MoveNextVisible()
            Dim shown = AllNodes(True)
            Dim i = shown.IndexOf(_focused)
            If i + 1 < shown.Count Then FocusNode(shown(i + 1))
        End Sub

        ''' <summary>
        ''' Filters the nodes by text (found in a shown column, case-insensitive); CustomRowFilter
        ''' decides a node if it sets Handled, parents first. Parents of shown nodes stay on screen.
        ''' </summary>
        Public Sub ApplyFindFilter(text As String)
            _findText = If(text, "")
            RunFilter()
        End Sub

        Private Sub RunFilter()
            If _filtering Then Return
            _filtering = True
            FilterPass += 1
            Dim cols = Columns.Where(Function(c) c.Visible).ToList()
            Try
                For Each n In AllNodes()
                    Dim e As New CustomRowFilterEventArgs(n, _findText = "" OrElse cols.Any(Function(c) Matches(n.GetValue(c))))
                    RaiseEvent CustomRowFilter(Me, e)
                    n.SetVisibleSilently(If(e.Handled, e.Visible, e.IsFitDefaultFilter) OrElse n.RevealPass = FilterPass)
                    If n.Visible AndAlso _findText <> "" AndAlso OptionsFilter.ExpandNodesOnFiltering Then
                        Dim p = n.ParentNode
                        While p IsNot Nothing
                            p.Expanded = True
                            p = p.ParentNode
                        End While
                    End If
                Next
            Finally
                _filtering = False
            End Try
            InvalidateView()
        End Sub

        Private Function Matches(v As Object) As Boolean
            Return v IsNot Nothing AndAlso Not TypeOf v Is Image AndAlso Not TypeOf v Is Boolean AndAlso v.ToString().IndexOf(_findText, StringComparison.CurrentCultureIgnoreCase) >= 0
        End Function

        ''' <summary>The stand-in has no column filters; the find filter stays.</summary>
        Public Sub ClearColumnsFilter()
        End Sub

        Private Function IsShown(n As TreeListNode) As Boolean
            Return n.Visible OrElse (_findText <> "" AndAlso n.Nodes.List.Any(AddressOf IsShown))
        End Function

#End Region

#Region "Editing"
        ''' <summary>Editor for a cell: the column's ColumnEdit (or a default) after CustomNodeCellEdit.</summary>
        Private Function CellEdit(node As TreeListNode, column As TreeListColumn) As RepositoryItem
            Dim fallback As RepositoryItem = If(TypeOf node.GetValue(column) Is Boolean, _defaultCheck, _defaultEdit)
            Dim e As New GetCustomNodeCellEditEventArgs(node, column, If(column.ColumnEdit, fallback))
            RaiseEvent CustomNodeCellEdit(Me, e)
            Return If(e.RepositoryItem, fallback)
        End Function

        ''' <summary>Opens the in-place editor of the focused cell when the cell can be edited.</summary>
        Public Sub ShowEditor()
            EnsureView()
            _focusedColumn = FocusedColumn
            If _editor IsNot Nothing OrElse _focused Is Nothing OrElse _focusedColumn Is Nothing Then Return
            If OptionsBehavior.ReadOnly OrElse Not _focusedColumn.OptionsColumn.AllowEdit OrElse _focusedColumn.OptionsColumn.ReadOnly Then Return
            Dim r = _rows.IndexOf(_focused)
            Dim c = _grid.Columns.Cast(Of DataGridViewColumn).FirstOrDefault(Function(x) x.Tag Is _focusedColumn)
            Dim item = CellEdit(_focused, _focusedColumn)
            If r < 0 OrElse c Is Nothing OrElse item.ReadOnly Then Return
            Dim bounds = _grid.GetCellDisplayRectangle(c.Index, r, False)
            If c.Index = 0 Then bounds = New Rectangle(bounds.X + Indent(_focused), bounds.Y, Math.Max(bounds.Width - Indent(_focused), 20), bounds.Height)
            _editNode = _focused
            _editColumn = _focusedColumn
            _editor = InnerGrid.OpenEditor(item, _focused.GetValue(_focusedColumn), Me, bounds)
            AddHandler _editor.EditValueChanged, AddressOf Editor_EditValueChanged
            AddHandler _editor.KeyDown, AddressOf Editor_KeyDown
            AddHandler _editor.Leave, AddressOf Editor_Leave
            RaiseEvent ShownEditor(Me, EventArgs.Empty)
        End Sub

        Private Sub Editor_EditValueChanged(sender As Object, e As EventArgs)
            If sender Is _editor Then RaiseEvent CellValueChanging(Me, New CellValueChangedEventArgs(_editNode, _editColumn, _editor.EditValue))
        End Sub

        Private Sub Editor_KeyDown(sender As Object, e As KeyEventArgs)
            If e.KeyCode = Keys.Enter Then CloseEditor()
            If e.KeyCode = Keys.Escape Then HideEditor()
        End Sub

        ''' <summary>Focus leaving the editor (not into its popup) closes it, before the control that takes the focus acts.</summary>
        Private Sub Editor_Leave(sender As Object, e As EventArgs)
            Dim ed = DirectCast(sender, BaseEdit)
            If ed Is _editor AndAlso Not InnerGrid.IsPopupOpen(ed) Then
                CloseEditor()
                Return
            End If
            BeginInvoke(New MethodInvoker(Sub() If ed Is _editor AndAlso Not ed.ContainsFocus AndAlso Not InnerGrid.IsPopupOpen(ed) Then CloseEditor()))
        End Sub

        ''' <summary>Posts the editor value to the cell (CellValueChanged) and closes the editor.</summary>
        Public Sub CloseEditor()
            If _editor Is Nothing Then Return
            Dim v = _editor.EditValue
            If Not Equals(v, _editNode.GetValue(_editColumn)) Then _editNode.SetValue(_editColumn, v)
            HideEditor()
        End Sub

        ''' <summary>Closes the editor without posting its value.</summary>
        Public Sub HideEditor()
            Dim ed = _editor
            If ed Is Nothing Then Return
            RaiseEvent HiddenEditor(Me, EventArgs.Empty)
            RemoveHandler ed.EditValueChanged, AddressOf Editor_EditValueChanged
            RemoveHandler ed.KeyDown, AddressOf Editor_KeyDown
            RemoveHandler ed.Leave, AddressOf Editor_Leave
            _editor = Nothing
            InnerGrid.DropEditor(ed, Me)
            InvalidateView()
        End Sub
#End Region

#Region "Display"
        Public Sub BeginUpdate()
            _updateCount += 1
        End Sub

        Public Sub EndUpdate()
            If _updateCount > 0 Then _updateCount -= 1
            InvalidateView()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            BeginUpdate()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            EndUpdate()
        End Sub

        ''' <summary>Marks the rows on screen stale; they are rebuilt once the current work is done.</summary>
        Friend Sub InvalidateView()
            _dirty = True
            If Not _posted AndAlso _updateCount = 0 AndAlso IsHandleCreated Then
                _posted = True
                BeginInvoke(New MethodInvoker(AddressOf EnsureView))
            End If
        End Sub

        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            InvalidateView()
        End Sub

        Private Function Indent(n As TreeListNode) As Integer
            Return (n.Level + 1) * TreeLevelWidth + If(OptionsView.ShowCheckBoxes, 16, 0)
        End Function

        ''' <summary>Width a cell's value needs: an image or a check box is shown as a 16-pixel icon.</summary>
        Private Function ContentWidth(value As Object) As Integer
            If TypeOf value Is Image OrElse TypeOf value Is Boolean Then Return 16
            Return TextRenderer.MeasureText(If(value, "").ToString(), _grid.Font).Width + 6
        End Function

        ''' <summary>Rebuilds the grid rows from the nodes if they changed.</summary>
        Private Sub EnsureView()
            _posted = False
            If Not _dirty Then Return
            _dirty = False
            _syncing = True
            Try
                Dim cols = Columns.Where(Function(c) c.Visible).OrderBy(Function(c) c.VisibleIndex).ToList()
                _rows = AllNodes(True)
                Dim widths = cols.Select(Function(c) c.Width).ToList()
                Dim deepest = If(_rows.Count > 0, _rows.Max(Function(n) Indent(n)), 0)
                ' With AutoWidth the first column, unless FixedWidth, takes what its indent and cells need, the others share the rest.
                If widths.Count > 0 AndAlso Not cols(0).OptionsColumn.FixedWidth Then widths(0) = deepest + If(OptionsView.AutoWidth, _rows.Select(Function(n) ContentWidth(n.GetValue(cols(0)))).DefaultIfEmpty(0).Max(), widths(0))
                _grid.SetColumns(cols.Select(Function(c) c.Caption).ToList(), widths, cols.Cast(Of Object).ToList(), OptionsView.AutoWidth, deepest)
                _grid.ColumnHeadersVisible = OptionsView.ShowColumns
                Dim rows As New List(Of DataGridViewRow)
                For Each n In _rows
                    Dim row As New DataGridViewRow
                    For Each c In cols
                        Dim cell = InnerGrid.CellFor(CellEdit(n, c), n.GetValue(c))
                        Dim app As New DevExpress.Utils.AppearanceObject With {.Font = c.AppearanceCell.Font, .ForeColor = c.AppearanceCell.ForeColor, .BackColor = c.AppearanceCell.BackColor}
                        ' This stub raises NodeCellStyle and CustomDrawNodeCell once per cell,
                        ' only when the rows are rebuilt, and uses just the font and colours left
                        ' in the appearance. DevExpress raises them each time a cell is painted,
                        ' and a CustomDrawNodeCell handler there can draw the cell itself.
                        RaiseEvent NodeCellStyle(Me, New GetCustomNodeCellStyleEventArgs(n, c, app))
                        RaiseEvent CustomDrawNodeCell(Me, New CustomDrawNodeCellEventArgs(n, c, app))
                        cell.Style.Font = app.Font
                        If Not app.ForeColor.IsEmpty Then cell.Style.ForeColor = app.ForeColor
                        If Not app.BackColor.IsEmpty Then cell.Style.BackColor = app.BackColor
                        If row.Cells.Count = 0 Then cell.Style.Padding = New Padding(Indent(n), 0, 0, 0)
                        row.Cells.Add(cell)
                    Next
                    rows.Add(row)
                Next
                _grid.Rows.Clear()
                If cols.Count > 0 Then _grid.Rows.AddRange(rows.ToArray())
            Finally
                _syncing = False
            End Try
            SyncCurrentRow()
        End Sub

        ''' <summary>Shows the focused node as the grid's current row.</summary>
        Private Sub SyncCurrentRow()
            If _dirty OrElse _grid.Columns.Count = 0 Then Return
            _syncing = True
            Try
                Dim r = _rows.IndexOf(_focused)
                If r < 0 Then
                    _grid.ClearSelection()
                ElseIf _grid.CurrentCell Is Nothing OrElse _grid.CurrentCell.RowIndex <> r Then
                    _grid.CurrentCell = _grid.Rows(r).Cells(0)
                End If
            Finally
                _syncing = False
            End Try
        End Sub

        Private Sub Grid_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs)
            If e.RowIndex < 0 OrElse e.ColumnIndex <> 0 OrElse e.RowIndex >= _rows.Count Then Return
            Dim isCheck = TypeOf _grid.Rows(e.RowIndex).Cells(0) Is DataGridViewCheckBoxCell
            e.Paint(e.ClipBounds, If(isCheck, DataGridViewPaintParts.All And Not DataGridViewPaintParts.ContentForeground, DataGridViewPaintParts.All))
            Dim n = _rows(e.RowIndex)
            Dim x = e.CellBounds.X + n.Level * TreeLevelWidth
            Dim cy = e.CellBounds.Y + e.CellBounds.Height \ 2
            If n.HasChildren Then
                Dim box As New Rectangle(x + (TreeLevelWidth - 9) \ 2, cy - 4, 8, 8)
                e.Graphics.DrawRectangle(Pens.Gray, box)
                e.Graphics.DrawLine(Pens.Black, box.X + 2, cy, box.Right - 2, cy)
                If Not n.Expanded Then e.Graphics.DrawLine(Pens.Black, box.X + 4, box.Y + 2, box.X + 4, box.Bottom - 2)
            End If
            If OptionsView.ShowCheckBoxes Then
                ControlPaint.DrawCheckBox(e.Graphics, New Rectangle(x + TreeLevelWidth, cy - 7, 14, 14), If(n.Checked, ButtonState.Checked, ButtonState.Normal))
            End If
            If isCheck Then ControlPaint.DrawCheckBox(e.Graphics, New Rectangle(e.CellBounds.X + Indent(n) + 2, cy - 7, 14, 14), If(CBool(e.Value), ButtonState.Checked, ButtonState.Normal))
            e.Handled = True
        End Sub
#End Region

#Region "Mouse and keyboard"
        Public Function CalcHitInfo(pt As Point) As TreeListHitInfo
            EnsureView()
            Dim hit = _grid.HitTest(pt.X - _grid.Left, pt.Y - _grid.Top)
            Select Case hit.Type
                Case DataGridViewHitTestType.Cell
                    Return New TreeListHitInfo(HitInfoType.Cell, _rows(hit.RowIndex))
                Case DataGridViewHitTestType.ColumnHeader
                    Return New TreeListHitInfo(HitInfoType.Column, Nothing)
                Case Else
                    Return New TreeListHitInfo(HitInfoType.Empty, Nothing)
            End Select
        End Function

        Private Sub Grid_CurrentCellChanged(sender As Object, e As EventArgs)
            If _syncing OrElse _grid.CurrentCell Is Nothing OrElse _grid.CurrentCell.RowIndex >= _rows.Count Then Return
            FocusedColumn = DirectCast(_grid.Columns(_grid.CurrentCell.ColumnIndex).Tag, TreeListColumn)
            If Not FocusNode(_rows(_grid.CurrentCell.RowIndex)) Then BeginInvoke(New MethodInvoker(AddressOf SyncCurrentRow))
        End Sub

        ''' <summary>Expand button and node check box; a right click focuses the node.</summary>
        Private Sub Grid_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs)
            If e.RowIndex < 0 OrElse e.RowIndex >= _rows.Count Then Return
            Dim n = _rows(e.RowIndex)
            If e.Button = MouseButtons.Right Then
                FocusedColumn = DirectCast(_grid.Columns(e.ColumnIndex).Tag, TreeListColumn)
                FocusNode(n)
            ElseIf e.ColumnIndex = 0 AndAlso e.X >= n.Level * TreeLevelWidth AndAlso e.X < Indent(n) Then
                If e.X < (n.Level + 1) * TreeLevelWidth Then n.Expanded = Not n.Expanded Else n.Checked = Not n.Checked
            End If
        End Sub

        Private Sub Grid_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs)
            If e.Button <> MouseButtons.Left OrElse e.RowIndex < 0 OrElse e.RowIndex >= _rows.Count OrElse _editor IsNot Nothing Then Return
            Dim n = _rows(e.RowIndex)
            If e.ColumnIndex > 0 OrElse e.X >= Indent(n) Then n.Expanded = Not n.Expanded
        End Sub

        ''' <summary>RowCellClick, then the cell's editor opens (a check box toggles at once).</summary>
        Private Sub Grid_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs)
            If e.Button <> MouseButtons.Left OrElse e.RowIndex < 0 OrElse e.RowIndex >= _rows.Count Then Return
            Dim n = _rows(e.RowIndex)
            If e.ColumnIndex = 0 AndAlso e.X < Indent(n) Then Return
            Dim p = _grid.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False).Location + New Size(e.X, e.Y)
            RaiseEvent RowCellClick(Me, New RowCellClickEventArgs(e.Button, e.Clicks, p.X, p.Y, e.Delta))
            If _editor Is Nothing Then ShowEditor()
            Dim check = TryCast(_editor, CheckEdit)
            If check IsNot Nothing Then
                check.Checked = Not check.Checked
                CloseEditor()
            ElseIf _editor IsNot Nothing Then
                InnerGrid.ClickEditor(_editor)
            End If
        End Sub

        ''' <summary>After MouseUp, a right click (on a node: PopupMenuShowing first, whose Allow governs only the built-in menus) shows the ContextMenuStrip.</summary>
        Private Sub Grid_MouseUp(sender As Object, e As MouseEventArgs)
            OnMouseUp(e)
            If e.Button <> MouseButtons.Right Then Return
            ' This stub raises PopupMenuShowing only for a right click on a node, whereas
            ' DevExpress also raises it for the column header menu.
            If CalcHitInfo(e.Location).Node IsNot Nothing Then RaiseEvent PopupMenuShowing(Me, New PopupMenuShowingEventArgs)
            If _menu IsNot Nothing AndAlso Not _menu.Visible Then _menu.Show(Me, e.Location)
        End Sub
#End Region

    End Class

End Namespace
