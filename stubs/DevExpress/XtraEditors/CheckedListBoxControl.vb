' Stand-in for DevExpress.XtraEditors.CheckedListBoxControl: a hosted WinForms CheckedListBox over
' Properties-style CheckedListBoxItems; when DrawItem has handlers the control paints the items itself.
Imports System.ComponentModel
Imports DevExpress.XtraEditors.Controls

Namespace DevExpress.XtraEditors

    ''' <summary>Live view of the checked items.</summary>
    Public Class CheckedItemCollection
        Implements IEnumerable

        ''' <summary>
        ''' Imitates the DevExpress checked list box by hosting a WinForms CheckedListBox.
        ''' RebuildList refills that list from Items whenever the collection reports a list change.
        ''' Check changes flow both ways: a user check goes from the hosted list to the item, and an
        ''' item change is written back to the list and raised as ItemCheck. The library control
        ''' paints its items itself; this one hides the hosted list and paints rows only while
        ''' DrawItem has handlers, and those self-painted rows neither scroll nor split into
        ''' columns.
        ''' </summary>
        Private ReadOnly _items As CheckedListBoxItemCollection

        Friend Sub New(items As CheckedListBoxItemCollection)
            _items = items
        End Sub

        Private Function Checked() As List(Of CheckedListBoxItem)
            Return _items.Where(Function(i) i.CheckState = CheckState.Checked).ToList()
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return Checked().Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As Object
            Get
                Return Checked()(index)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Checked().GetEnumerator()
        End Function
    End Class

    ''' <summary>Live view of the indices of the checked items.</summary>
    Public Class CheckedIndexCollection
        Implements IEnumerable

        Private ReadOnly _items As CheckedListBoxItemCollection

        Friend Sub New(items As CheckedListBoxItemCollection)
            _items = items
        End Sub

        Private Function Checked() As List(Of Integer)
            Return Enumerable.Range(0, _items.Count).Where(Function(i) _items(i).CheckState = CheckState.Checked).ToList()
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return Checked().Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As Integer
            Get
                Return Checked()(index)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Checked().GetEnumerator()
        End Function
    End Class

    Public Class ListBoxDrawItemEventArgs
        Inherits EventArgs

        Public Sub New(graphics As Graphics, index As Integer, bounds As Rectangle, appearance As DevExpress.Utils.AppearanceObject)
            Me.Graphics = graphics
            Me.Index = index
            Me.Bounds = bounds
            Me.Appearance = appearance
        End Sub

        Public ReadOnly Property Graphics As Graphics
        Public ReadOnly Property Index As Integer
        Public ReadOnly Property Bounds As Rectangle
        Public ReadOnly Property Appearance As DevExpress.Utils.AppearanceObject
        Public Property Handled As Boolean
    End Class

    Public Class CheckedListBoxControl
        Inherits BaseStyleControl
        Implements ISupportInitialize

        Private ReadOnly _list As CheckedListBox
        Private _syncing As Boolean
        Private _inItemCheck As Integer = -1
        Private _drawItem As EventHandler(Of ListBoxDrawItemEventArgs)
        Private _ownHeight As Integer
        Private _fitHeight As Integer

        Public Event ItemCheck As EventHandler(Of DevExpress.XtraEditors.Controls.ItemCheckEventArgs)
        Public Event SelectedIndexChanged As EventHandler

        ''' <summary>Subscribing switches the control to painting its items itself through this event.</summary>
        Public Custom Event DrawItem As EventHandler(Of ListBoxDrawItemEventArgs)
            AddHandler(value As EventHandler(Of ListBoxDrawItemEventArgs))
                _drawItem = DirectCast([Delegate].Combine(_drawItem, value), EventHandler(Of ListBoxDrawItemEventArgs))
                _list.Visible = _drawItem Is Nothing
                Invalidate()
            End AddHandler
            RemoveHandler(value As EventHandler(Of ListBoxDrawItemEventArgs))
                _drawItem = DirectCast([Delegate].Remove(_drawItem, value), EventHandler(Of ListBoxDrawItemEventArgs))
                _list.Visible = _drawItem Is Nothing
                Invalidate()
            End RemoveHandler
            RaiseEvent(sender As Object, e As ListBoxDrawItemEventArgs)
                If _drawItem IsNot Nothing Then _drawItem(sender, e)
            End RaiseEvent
        End Event

        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint, True)
            _list = New CheckedListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False, .BorderStyle = System.Windows.Forms.BorderStyle.None}
            Controls.Add(_list)
            AddHandler _list.ItemCheck, AddressOf List_ItemCheck
            AddHandler _list.SelectedIndexChanged, Sub(s, e) If Not _syncing Then RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
            AddHandler _list.Click, Sub(s, e) OnClick(e)
            AddHandler _list.DoubleClick, Sub(s, e) OnDoubleClick(e)
            AddHandler _list.KeyDown, Sub(s, e) OnKeyDown(e)
            AddHandler _list.MouseDown, Sub(s, e) OnMouseDown(e)
            AddHandler _list.MouseUp, Sub(s, e) OnMouseUp(e)
            AddHandler _list.MouseMove, Sub(s, e) OnMouseMove(e)
            Items = New CheckedListBoxItemCollection
            CheckedItems = New CheckedItemCollection(Items)
            CheckedIndices = New CheckedIndexCollection(Items)
            AddHandler Items.ListChanged, Sub(s, e) RebuildList()
            AddHandler Items.ItemCheckStateChanged, AddressOf Item_CheckStateChanged
            Size = New Size(120, 95)
        End Sub

        Public ReadOnly Property Items As CheckedListBoxItemCollection
        Public ReadOnly Property CheckedItems As CheckedItemCollection
        Public ReadOnly Property CheckedIndices As CheckedIndexCollection
        Public ReadOnly Property Appearance As New DevExpress.Utils.AppearanceObject
        Public Property BorderStyle As BorderStyles
        Public Property CheckStyle As CheckStyles
        Public Property HighlightedItemStyle As HighlightStyle
        Public Property HotTrackSelectMode As HotTrackSelectMode
        Public Property ItemAutoHeight As Boolean
        Public Property ItemHeight As Integer
        Public Property ItemPadding As Padding
        Public Property SelectionMode As SelectionMode = SelectionMode.One

        Public ReadOnly Property ItemCount As Integer
            Get
                Return Items.Count
            End Get
        End Property

        ''' <summary>Single: checking an item unchecks the others.</summary>
        Public Property CheckMode As CheckMode

        Public Property CheckOnClick As Boolean
            Get
                Return _list.CheckOnClick
            End Get
            Set(value As Boolean)
                _list.CheckOnClick = value
            End Set
        End Property

        Public Property MultiColumn As Boolean
            Get
                Return _list.MultiColumn
            End Get
            Set(value As Boolean)
                _list.MultiColumn = value
                RebuildList()
            End Set
        End Property

        Public Property SelectedIndex As Integer
            Get
                Return _list.SelectedIndex
            End Get
            Set(value As Integer)
                _list.SelectedIndex = value
                Invalidate()
            End Set
        End Property

        Public Function GetItemCheckState(index As Integer) As CheckState
            Return Items(index).CheckState
        End Function

        Public Sub SetItemCheckState(index As Integer, state As CheckState)
            Items(index).CheckState = state
        End Sub

        Public Function GetItemChecked(index As Integer) As Boolean
            Return Items(index).CheckState = CheckState.Checked
        End Function

        Public Sub SetItemChecked(index As Integer, value As Boolean)
            Items(index).CheckState = If(value, CheckState.Checked, CheckState.Unchecked)
        End Sub

        Public Sub UnCheckAll()
            For Each it In Items
                it.CheckState = CheckState.Unchecked
            Next
        End Sub

        Public Sub UnSelectAll()
            SelectedIndex = -1
        End Sub

        Public Sub BeginUpdate()
            _list.BeginUpdate()
        End Sub

        Public Sub EndUpdate()
            _list.EndUpdate()
            Invalidate()
        End Sub

        Private Sub RebuildList()
            _syncing = True
            _list.BeginUpdate()
            _list.Items.Clear()
            Dim width = 0
            For Each it In Items
                _list.Items.Add(it, it.CheckState)
                width = Math.Max(width, TextRenderer.MeasureText(it.ToString(), _list.Font).Width)
            Next
            If width > 0 Then _list.ColumnWidth = width + 24 + ItemPadding.Horizontal
            _list.EndUpdate()
            _syncing = False
            Invalidate()
        End Sub

        ''' <summary>A user check in the hosted list goes to the item (disabled items refuse it).</summary>
        Private Sub List_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs)
            If _syncing OrElse e.Index >= Items.Count Then Return
            Dim it = Items(e.Index)
            If it.Enabled Then
                _inItemCheck = e.Index
                it.CheckState = e.NewValue
                _inItemCheck = -1
            End If
            e.NewValue = it.CheckState
        End Sub

        ''' <summary>In Single mode the other items are unchecked first; then ItemCheck is raised for the item.</summary>
        Private Sub Item_CheckStateChanged(item As CheckedListBoxItem)
            Dim index = Items.IndexOf(item)
            If CheckMode = CheckMode.Single AndAlso item.CheckState = CheckState.Checked Then
                For Each other In Items
                    If other IsNot item Then other.CheckState = CheckState.Unchecked
                Next
            End If
            If index <> _inItemCheck AndAlso index < _list.Items.Count Then
                _syncing = True
                _list.SetItemCheckState(index, item.CheckState)
                _syncing = False
            End If
            Invalidate()
            RaiseEvent ItemCheck(Me, New DevExpress.XtraEditors.Controls.ItemCheckEventArgs(index, item.CheckState))
        End Sub

        ''' <summary>
        ''' A multi-column list whose columns do not fit its width shows a scroll bar under them, so
        ''' it is at least one row of items and the scroll bar tall; else it has its own height.
        ''' </summary>
        Private Sub FitRow()
            If _list.ItemHeight = 0 Then Return
            Dim rows = Math.Max(1, _ownHeight \ _list.ItemHeight)
            Dim scrolls = Math.Ceiling(Items.Count / rows) * _list.ColumnWidth > ClientSize.Width
            _fitHeight = If(scrolls, Math.Max(_ownHeight, _list.ItemHeight + SystemInformation.HorizontalScrollBarHeight), _ownHeight)
            ' Resizing its own Height to make room for a scroll bar happens only in this stub; the
            ' library control keeps the height it is given.
            Height = _fitHeight
        End Sub

        Protected Overrides Sub OnSizeChanged(e As EventArgs)
            MyBase.OnSizeChanged(e)
            If Height <> _fitHeight Then _ownHeight = Height
            If MultiColumn AndAlso IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf FitRow))
        End Sub

        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            If MultiColumn Then BeginInvoke(New MethodInvoker(AddressOf FitRow))
        End Sub

        Private ReadOnly Property RowHeight As Integer
            Get
                Return If(ItemHeight > 1, ItemHeight, Font.Height + 4)
            End Get
        End Property

        Private Function ItemBounds(index As Integer) As Rectangle
            Return New Rectangle(0, index * RowHeight, ClientSize.Width, RowHeight)
        End Function

        ''' <summary>Self-painted mode: DrawItem for every item, default painting unless Handled.</summary>
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If _list.Visible Then Return
            For i = 0 To Items.Count - 1
                Dim r = ItemBounds(i)
                Dim args As New ListBoxDrawItemEventArgs(e.Graphics, i, r, Appearance)
                If _drawItem IsNot Nothing Then _drawItem(Me, args)
                If args.Handled Then Continue For
                If i = SelectedIndex Then e.Graphics.FillRectangle(SystemBrushes.Highlight, r)
                Dim box As New Rectangle(r.X + 2, r.Y + (r.Height - 13) \ 2, 13, 13)
                Dim st = If(Items(i).CheckState = CheckState.Checked, ButtonState.Checked, ButtonState.Normal)
                If Not Items(i).Enabled Then st = st Or ButtonState.Inactive
                ControlPaint.DrawCheckBox(e.Graphics, box, st Or ButtonState.Flat)
                TextRenderer.DrawText(e.Graphics, Items(i).ToString(), Appearance.Font, New Rectangle(box.Right + 4, r.Y, r.Width - box.Right - 4, r.Height),
                                      If(i = SelectedIndex, SystemColors.HighlightText, ForeColor), TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            Next
        End Sub

        ''' <summary>MouseDown is raised with DXMouseEventArgs (the hosted list fills the control at 0,0); Handled stops the default click of the self-painted mode.</summary>
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            Dim dx = TryCast(e, DevExpress.Utils.DXMouseEventArgs)
            If dx Is Nothing Then dx = New DevExpress.Utils.DXMouseEventArgs(e.Button, e.Clicks, e.X, e.Y, e.Delta)
            Dim p = e.Location
            MyBase.OnMouseDown(dx)
            If dx.Handled OrElse _list.Visible OrElse e.Button <> MouseButtons.Left Then Return
            Dim index = p.Y \ RowHeight
            If index < 0 OrElse index >= Items.Count Then Return
            SelectedIndex = index
            If Items(index).Enabled AndAlso (CheckOnClick OrElse p.X < 20) Then
                SetItemChecked(index, Not GetItemChecked(index))
            End If
        End Sub

        ''' <summary>
        ''' Both bodies are empty here, so nothing is held back between BeginInit and EndInit,
        ''' unlike the library control, which defers its updates until EndInit.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
