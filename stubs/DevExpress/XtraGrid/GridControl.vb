' Stand-in for DevExpress.XtraGrid.GridControl and its views: the rows of a DataTable or a list,
' filtered and shown in a DataGridView; a row handle is the index of a shown row.
Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

Namespace DevExpress.XtraGrid

    Public Class GridControl
        Inherits Control
        Implements ISupportInitialize

        Friend ReadOnly Grid As New InnerGrid
        Friend UpdateCount As Integer
        Private _dataSource As Object
        Private _mainView As BaseView

        Public Sub New()
            Size = New Size(400, 200)
            Controls.Add(Grid)
            AddHandler Grid.CurrentCellChanged, Sub(s, e) View?.OnCurrentCellChanged()
            AddHandler Grid.CellMouseClick, Sub(s, e) If e.Button = MouseButtons.Left AndAlso e.RowIndex >= 0 Then View?.OnCellClick(e.RowIndex, e.ColumnIndex)
            AddHandler Grid.Scroll, Sub(s, e) View?.CloseEditor()
            AddHandler Grid.MouseUp, Sub(s, e) OnMouseUp(e)
        End Sub

        Public ReadOnly Property ViewCollection As New ViewRepositoryCollection
        Public ReadOnly Property RepositoryItems As New RepositoryItemCollection
        Public ReadOnly Property EmbeddedNavigator As New ControlNavigator
        Public ReadOnly Property LookAndFeel As New DevExpress.LookAndFeel.UserLookAndFeel

        Private ReadOnly Property View As ColumnView
            Get
                Return TryCast(_mainView, ColumnView)
            End Get
        End Property

        Public Overrides Property ContextMenuStrip As ContextMenuStrip
            Get
                Return MyBase.ContextMenuStrip
            End Get
            Set(value As ContextMenuStrip)
                MyBase.ContextMenuStrip = value
                Grid.ContextMenuStrip = value
            End Set
        End Property

        ''' <summary>DataTable, DataView or list; the main view shows its rows.</summary>
        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(value As Object)
                _dataSource = value
                View?.Bind()
            End Set
        End Property

        Public Property MainView As BaseView
            Get
                Return _mainView
            End Get
            Set(value As BaseView)
                _mainView = value
                If value IsNot Nothing AndAlso value.GridControl Is Nothing Then value.GridControl = Me
                View?.Bind()
            End Set
        End Property

        Public Sub RefreshDataSource()
            _mainView?.RefreshData()
        End Sub

        Public Sub BeginUpdate()
            UpdateCount += 1
        End Sub

        Public Sub EndUpdate()
            If UpdateCount > 0 Then UpdateCount -= 1
            View?.InvalidateView()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            BeginUpdate()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            EndUpdate()
        End Sub

        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            View?.InvalidateView()
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Views.Base

    Public Class BaseView
        Inherits Component
        Implements ISupportInitialize

        Public Property GridControl As GridControl
        Public Property Name As String

        ''' <summary>Reads the data source again (filtering the rows anew).</summary>
        Public Overridable Sub RefreshData()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>
    ''' Rows of the grid's data source. Row handle = index among the rows that pass ActiveFilter and
    ''' CustomRowFilter; list source row = index in the source list (a DataTable's DefaultView).
    ''' </summary>
    Public Class ColumnView
        Inherits BaseView

        Private _list As IList
        Private _bindingList As IBindingList
        Private _props As PropertyDescriptorCollection
        Private _rows As New List(Of Integer)
        Private ReadOnly _selected As New HashSet(Of Integer)
        Private Const Invalid As Integer = Integer.MinValue
        Private _focusedHandle As Integer = Invalid
        Private _focusedColumn As GridColumn
        Private _editor As BaseEdit
        Private _editHandle As Integer
        Private _editColumn As GridColumn
        Private _dirty As Boolean
        Private _posted As Boolean
        Private _syncing As Boolean
        Private ReadOnly _defaultEdit As New RepositoryItemTextEdit
        Private ReadOnly _defaultCheck As New RepositoryItemCheckEdit

        Public Event CellValueChanged As EventHandler(Of CellValueChangedEventArgs)
        Public Event CustomRowFilter As EventHandler(Of RowFilterEventArgs)
        Public Event SelectionChanged As EventHandler(Of DevExpress.Data.SelectionChangedEventArgs)

        Public Sub New()
            Columns = New GridColumnCollection(Me)
            ActiveFilter = New ViewFilter(Me)
            OptionsSelection.View = Me
        End Sub

        Public ReadOnly Property Columns As GridColumnCollection
        Public ReadOnly Property ActiveFilter As ViewFilter
        Public ReadOnly Property OptionsSelection As New GridOptionsSelection
        Public ReadOnly Property OptionsFind As New GridOptionsFind
        Public ReadOnly Property OptionsBehavior As New GridOptionsBehavior

        Public ReadOnly Property RowCount As Integer
            Get
                Return _rows.Count
            End Get
        End Property

        Public ReadOnly Property DataRowCount As Integer
            Get
                Return _rows.Count
            End Get
        End Property

        Public ReadOnly Property ActiveEditor As BaseEdit
            Get
                Return _editor
            End Get
        End Property

        Public Property FocusedRowHandle As Integer
            Get
                Return _focusedHandle
            End Get
            Set(value As Integer)
                ' Negative handles and handles past the last shown row are ignored here, so
                ' setting the invalid row handle leaves the focus where it was; DevExpress accepts
                ' such handles, and the invalid row handle removes the focus.
                If value = _focusedHandle OrElse value < 0 OrElse value >= _rows.Count Then Return
                CloseEditor()
                _focusedHandle = value
                SyncCurrentRow()
            End Set
        End Property

        ''' <summary>Defaults to the first shown column.</summary>
        Public Property FocusedColumn As GridColumn
            Get
                Return If(_focusedColumn, Columns.Where(Function(c) c.Visible).OrderBy(Function(c) c.VisibleIndex).FirstOrDefault())
            End Get
            Set(value As GridColumn)
                If value Is _focusedColumn Then Return
                CloseEditor()
                _focusedColumn = value
            End Set
        End Property

#Region "Data"
        ''' <summary>Takes the grid's (new) data source: columns if none, first row focused.</summary>
        Friend Sub Bind()
            CloseEditor()
            If _bindingList IsNot Nothing Then RemoveHandler _bindingList.ListChanged, AddressOf List_ListChanged
            Dim src = GridControl?.DataSource
            _list = If(src Is Nothing, Nothing, TryCast(ListBindingHelper.GetList(src), IList))
            _bindingList = TryCast(_list, IBindingList)
            If _bindingList IsNot Nothing Then AddHandler _bindingList.ListChanged, AddressOf List_ListChanged
            _selected.Clear()
            _focusedHandle = Invalid
            If Columns.Count = 0 AndAlso _list IsNot Nothing Then PopulateColumns()
            RefreshData()
        End Sub

        Private Sub List_ListChanged(sender As Object, e As ListChangedEventArgs)
            If e.ListChangedType = ListChangedType.ItemChanged Then InvalidateView() Else RefreshData()
        End Sub

        ''' <summary>Filters the source rows again: ActiveFilter, then CustomRowFilter for every row.</summary>
        Public Overrides Sub RefreshData()
            CloseEditor()
            _props = If(_list Is Nothing, Nothing, ListBindingHelper.GetListItemProperties(_list))
            Dim focusedRow = If(_focusedHandle >= 0 AndAlso _focusedHandle < _rows.Count, _rows(_focusedHandle), -1)
            _rows = New List(Of Integer)
            Dim passing As HashSet(Of DataRow) = Nothing
            Dim dv = TryCast(_list, DataView)
            ' ActiveFilter is applied only when the list is a DataView (a DataTable's rows),
            ' through a DataView row filter expression; for any other list every row passes and
            ' only CustomRowFilter can hide rows, whereas DevExpress filters any data source by
            ' its criteria.
            If dv IsNot Nothing AndAlso ActiveFilter.Expression <> "" Then
                passing = New HashSet(Of DataRow)(New DataView(dv.Table, ActiveFilter.Expression, "", DataViewRowState.CurrentRows).Cast(Of DataRowView).Select(Function(r) r.Row))
            End If
            If _list IsNot Nothing Then
                For i = 0 To _list.Count - 1
                    Dim e As New RowFilterEventArgs(i, passing Is Nothing OrElse passing.Contains(DirectCast(_list(i), DataRowView).Row))
                    Dim fit = e.Visible
                    RaiseEvent CustomRowFilter(Me, e)
                    If If(e.Handled, e.Visible, fit) Then _rows.Add(i)
                Next
            End If
            _selected.RemoveWhere(Function(i) Not _rows.Contains(i))
            Dim h = _rows.IndexOf(focusedRow)
            If h < 0 AndAlso _rows.Count > 0 Then h = Math.Max(0, Math.Min(_focusedHandle, _rows.Count - 1))
            _focusedHandle = If(h < 0, Invalid, h)
            InvalidateView()
        End Sub

        ''' <summary>One visible column per property of the source items.</summary>
        Public Sub PopulateColumns()
            Columns.Clear()
            If _list Is Nothing Then Return
            For Each p As PropertyDescriptor In ListBindingHelper.GetListItemProperties(_list)
                Columns.Add(New GridColumn With {.FieldName = p.Name, .Caption = p.DisplayName, .VisibleIndex = Columns.Count})
            Next
        End Sub

        Private Function ListRow(rowHandle As Integer) As Integer
            Return If(rowHandle >= 0 AndAlso rowHandle < _rows.Count, _rows(rowHandle), -1)
        End Function

        Public Function GetListSourceRowCellValue(listSourceRow As Integer, fieldName As String) As Object
            If _list Is Nothing OrElse listSourceRow < 0 OrElse listSourceRow >= _list.Count Then Return Nothing
            Dim p = _props?.Find(fieldName, False)
            Return If(p Is Nothing, Nothing, p.GetValue(_list(listSourceRow)))
        End Function

        Public Function GetRowCellValue(rowHandle As Integer, fieldName As String) As Object
            Return GetListSourceRowCellValue(ListRow(rowHandle), fieldName)
        End Function

        Public Function GetRowCellValue(rowHandle As Integer, column As GridColumn) As Object
            Return If(column Is Nothing, Nothing, GetRowCellValue(rowHandle, column.FieldName))
        End Function

        Public Function GetFocusedRowCellValue(fieldName As String) As Object
            Return GetRowCellValue(_focusedHandle, fieldName)
        End Function

        Public Function GetFocusedRowCellValue(column As GridColumn) As Object
            Return GetRowCellValue(_focusedHandle, column)
        End Function

        ''' <summary>Writes the value to the source row and raises CellValueChanged.</summary>
        Public Sub SetRowCellValue(rowHandle As Integer, fieldName As String, value As Object)
            SetRowCellValue(rowHandle, If(Columns(fieldName), New GridColumn With {.FieldName = fieldName}), value)
        End Sub

        Public Sub SetRowCellValue(rowHandle As Integer, column As GridColumn, value As Object)
            Dim row = GetRow(rowHandle)
            Dim p = _props?.Find(column.FieldName, False)
            If row Is Nothing OrElse p Is Nothing Then Return
            If TypeOf row Is DataRowView Then
                DirectCast(row, DataRowView).Row(column.FieldName) = If(value, DBNull.Value)
            Else
                p.SetValue(row, value)
            End If
            RaiseEvent CellValueChanged(Me, New CellValueChangedEventArgs(rowHandle, column, value))
            InvalidateView()
        End Sub

        ''' <summary>The source item of the row (a DataRowView for a DataTable).</summary>
        Public Function GetRow(rowHandle As Integer) As Object
            Dim i = ListRow(rowHandle)
            Return If(i < 0, Nothing, _list(i))
        End Function

        Public Function GetDataRow(rowHandle As Integer) As DataRow
            Return TryCast(GetRow(rowHandle), DataRowView)?.Row
        End Function

        Public Function GetFocusedRow() As Object
            Return GetRow(_focusedHandle)
        End Function

        Public Function GetFocusedDataRow() As DataRow
            Return GetDataRow(_focusedHandle)
        End Function

        ''' <summary>Removes the row from the source list (a DataRow is deleted).</summary>
        Public Sub DeleteRow(rowHandle As Integer)
            Dim i = ListRow(rowHandle)
            If i < 0 Then Return
            CloseEditor()
            _list.RemoveAt(i)
            If _bindingList Is Nothing Then RefreshData()
        End Sub
#End Region

#Region "Selection"
        Private ReadOnly Property CheckBoxSelect As Boolean
            Get
                Return OptionsSelection.MultiSelect AndAlso OptionsSelection.MultiSelectMode = GridMultiSelectMode.CheckBoxRowSelect
            End Get
        End Property

        Public Function IsRowSelected(rowHandle As Integer) As Boolean
            If Not OptionsSelection.MultiSelect Then Return rowHandle = _focusedHandle AndAlso rowHandle >= 0
            Return _selected.Contains(ListRow(rowHandle))
        End Function

        Public Function GetSelectedRows() As Integer()
            Return Enumerable.Range(0, _rows.Count).Where(AddressOf IsRowSelected).ToArray()
        End Function

        ''' <summary>Selects the row; SelectionChanged (ControllerRow = the row) when it changes.</summary>
        Public Sub SelectRow(rowHandle As Integer)
            Dim i = ListRow(rowHandle)
            If i >= 0 AndAlso _selected.Add(i) Then OnSelectionChanged(rowHandle)
        End Sub

        Public Sub UnselectRow(rowHandle As Integer)
            If _selected.Remove(ListRow(rowHandle)) Then OnSelectionChanged(rowHandle)
        End Sub

        Public Sub ClearSelection()
            If _selected.Count = 0 Then Return
            _selected.Clear()
            OnSelectionChanged(Invalid)
        End Sub

        Private Sub OnSelectionChanged(controllerRow As Integer)
            InvalidateView()
            RaiseEvent SelectionChanged(Me, New DevExpress.Data.SelectionChangedEventArgs(controllerRow))
        End Sub
#End Region

#Region "Editing"
        Private Function CellEdit(rowHandle As Integer, column As GridColumn) As RepositoryItem
            If column.ColumnEdit IsNot Nothing Then Return column.ColumnEdit
            Return If(TypeOf GetRowCellValue(rowHandle, column) Is Boolean, _defaultCheck, _defaultEdit)
        End Function

        ''' <summary>Opens the in-place editor (a child of the GridControl) of the focused cell.</summary>
        Public Sub ShowEditor()
            EnsureView()
            _focusedColumn = FocusedColumn
            If _editor IsNot Nothing OrElse _focusedHandle < 0 OrElse _focusedColumn Is Nothing OrElse GridControl Is Nothing Then Return
            If Not OptionsBehavior.Editable OrElse Not _focusedColumn.OptionsColumn.AllowEdit OrElse _focusedColumn.OptionsColumn.ReadOnly Then Return
            Dim grid = GridControl.Grid
            Dim c = grid.Columns.Cast(Of DataGridViewColumn).FirstOrDefault(Function(x) x.Tag Is _focusedColumn)
            If c Is Nothing Then Return
            _editHandle = _focusedHandle
            _editColumn = _focusedColumn
            _editor = InnerGrid.OpenEditor(CellEdit(_focusedHandle, _focusedColumn), GetRowCellValue(_focusedHandle, _focusedColumn), GridControl, grid.GetCellDisplayRectangle(c.Index, _focusedHandle, False))
            AddHandler _editor.KeyDown, AddressOf Editor_KeyDown
            AddHandler _editor.Leave, AddressOf Editor_Leave
        End Sub

        ''' <summary>Focus leaving the editor (not into its popup) closes it.</summary>
        Private Sub Editor_Leave(sender As Object, e As EventArgs)
            Dim ed = DirectCast(sender, BaseEdit)
            GridControl.BeginInvoke(New MethodInvoker(Sub() If ed Is _editor AndAlso Not ed.ContainsFocus AndAlso Not InnerGrid.IsPopupOpen(ed) Then CloseEditor()))
        End Sub

        Private Sub Editor_KeyDown(sender As Object, e As KeyEventArgs)
            If e.KeyCode = Keys.Enter Then CloseEditor()
            If e.KeyCode = Keys.Escape Then HideEditor()
        End Sub

        ''' <summary>Writes the editor value to the cell (CellValueChanged if it differs).</summary>
        Public Sub PostEditor()
            If _editor Is Nothing Then Return
            Dim v = _editor.EditValue
            Dim old = GetRowCellValue(_editHandle, _editColumn)
            If Not Equals(v, If(TypeOf old Is DBNull, Nothing, old)) Then SetRowCellValue(_editHandle, _editColumn, v)
        End Sub

        Public Sub CloseEditor()
            PostEditor()
            HideEditor()
        End Sub

        Public Sub HideEditor()
            Dim ed = _editor
            If ed Is Nothing Then Return
            RemoveHandler ed.KeyDown, AddressOf Editor_KeyDown
            RemoveHandler ed.Leave, AddressOf Editor_Leave
            _editor = Nothing
            InnerGrid.DropEditor(ed, GridControl)
        End Sub

        ''' <summary>
        ''' Only posts the editor's value to the cell; DevExpress also validates the focused row and
        ''' ends its edit.
        ''' </summary>
        Public Sub UpdateCurrentRow()
            PostEditor()
        End Sub
#End Region

#Region "Display"
        ''' <summary>Marks the rows on screen stale; they are rebuilt once the current work is done.</summary>
        Friend Sub InvalidateView()
            _dirty = True
            Dim g = GridControl
            If Not _posted AndAlso g IsNot Nothing AndAlso g.MainView Is Me AndAlso g.UpdateCount = 0 AndAlso g.IsHandleCreated Then
                _posted = True
                g.BeginInvoke(New MethodInvoker(AddressOf EnsureView))
            End If
        End Sub

        Private Sub EnsureView()
            _posted = False
            Dim g = GridControl
            If Not _dirty OrElse g Is Nothing OrElse g.MainView IsNot Me Then Return
            _dirty = False
            Dim cols = Columns.Where(Function(c) c.Visible).OrderBy(Function(c) c.VisibleIndex).ToList()
            Dim tags As New List(Of Object)(cols)
            Dim captions = cols.Select(Function(c) c.Caption).ToList()
            Dim widths = cols.Select(Function(c) c.Width).ToList()
            If CheckBoxSelect Then
                tags.Insert(0, Nothing)
                captions.Insert(0, "")
                widths.Insert(0, 24)
            End If
            _syncing = True
            Try
                g.Grid.Rows.Clear()
                g.Grid.SetColumns(captions, widths, tags, If(TryCast(Me, GridView)?.OptionsView.ColumnAutoWidth, True))
                Dim rows As New List(Of DataGridViewRow)
                For h = 0 To _rows.Count - 1
                    Dim row As New DataGridViewRow
                    If CheckBoxSelect Then row.Cells.Add(New DataGridViewCheckBoxCell With {.Value = IsRowSelected(h)})
                    For Each c In cols
                        Dim v = GetRowCellValue(h, c)
                        If c.DisplayFormat.FormatString <> "" AndAlso TypeOf v Is IFormattable Then v = DirectCast(v, IFormattable).ToString(c.DisplayFormat.FormatString, Nothing)
                        row.Cells.Add(InnerGrid.CellFor(c.ColumnEdit, v))
                    Next
                    rows.Add(row)
                Next
                If tags.Count > 0 Then g.Grid.Rows.AddRange(rows.ToArray())
            Finally
                _syncing = False
            End Try
            SyncCurrentRow()
        End Sub

        Private Sub SyncCurrentRow()
            Dim g = GridControl
            If _dirty OrElse g Is Nothing OrElse g.MainView IsNot Me OrElse g.Grid.Columns.Count = 0 Then Return
            _syncing = True
            Try
                If _focusedHandle < 0 OrElse _focusedHandle >= g.Grid.Rows.Count Then
                    g.Grid.ClearSelection()
                ElseIf g.Grid.CurrentCell Is Nothing OrElse g.Grid.CurrentCell.RowIndex <> _focusedHandle Then
                    g.Grid.CurrentCell = g.Grid.Rows(_focusedHandle).Cells(0)
                End If
            Finally
                _syncing = False
            End Try
        End Sub

        Friend Sub OnCurrentCellChanged()
            Dim cell = GridControl.Grid.CurrentCell
            If _syncing OrElse cell Is Nothing Then Return
            Dim col = TryCast(GridControl.Grid.Columns(cell.ColumnIndex).Tag, GridColumn)
            If cell.RowIndex <> _focusedHandle Then CloseEditor()
            _focusedHandle = cell.RowIndex
            If col IsNot Nothing Then FocusedColumn = col
        End Sub

        ''' <summary>A click selects with the check box column, or opens the cell's editor and acts on it.</summary>
        Friend Sub OnCellClick(row As Integer, column As Integer)
            If row >= _rows.Count Then Return
            If GridControl.Grid.Columns(column).Tag Is Nothing Then
                If IsRowSelected(row) Then UnselectRow(row) Else SelectRow(row)
                Return
            End If
            ShowEditor()
            Dim check = TryCast(_editor, CheckEdit)
            If check IsNot Nothing Then
                check.Checked = Not check.Checked
                CloseEditor()
            ElseIf _editor IsNot Nothing Then
                InnerGrid.ClickEditor(_editor)
            End If
        End Sub
#End Region

    End Class

End Namespace

Namespace DevExpress.XtraGrid.Views.Grid

    Public Class GridView
        Inherits DevExpress.XtraGrid.Views.Base.ColumnView

        Public Sub New()
        End Sub

        Public Sub New(grid As GridControl)
            GridControl = grid
        End Sub

        Public Property DetailHeight As Integer = 350
        Public ReadOnly Property Appearance As New GridViewAppearances
        Public ReadOnly Property OptionsCustomization As New GridOptionsCustomization
        Public ReadOnly Property OptionsView As New GridOptionsView
    End Class

End Namespace
