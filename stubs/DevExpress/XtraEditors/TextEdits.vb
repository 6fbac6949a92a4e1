' Stand-in for the text-box editors of DevExpress.XtraEditors: TextEdit (on TextBox), ButtonEdit
' (a WinForms Button per EditorButton), the popup editors, ComboBoxEdit (on ComboBox), DateEdit (on
' DateTimePicker) and MemoEdit (multiline TextBox).
Imports System.ComponentModel
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraEditors

    Public Class TextEdit
        Inherits BaseEdit

        ''' <summary>The hosted editing control.</summary>
        Friend ReadOnly Box As Control

        Public Sub New()
            Box = CreateBox()
            Box.Dock = DockStyle.Fill
            Controls.Add(Box)
            HookInner(Box)
            AddHandler Box.TextChanged, Sub(s, e) OnBoxTextChanged()
            ' The height is fixed at 20 pixels here, whereas DevExpress works out an editor's
            ' height from its font.
            Size = New Size(100, 20)
            ApplyProperties()
        End Sub

        Protected Overridable Function CreateBox() As Control
            Return New TextBox
        End Function

        Protected Overrides Function CreateProperties() As RepositoryItem
            Return New RepositoryItemTextEdit
        End Function

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public Shadows ReadOnly Property Properties As RepositoryItemTextEdit
            Get
                Return CType(MyBase.Properties, RepositoryItemTextEdit)
            End Get
        End Property

        Protected Overridable ReadOnly Property EditorStyle As TextEditStyles
            Get
                Return TextEditStyles.Standard
            End Get
        End Property

        Protected Overrides Sub ApplyProperties()
            If Box Is Nothing Then Return
            Dim tb = TryCast(Box, TextBox)
            If tb IsNot Nothing Then
                ' A MaxLength of zero or less becomes the TextBox limit of 32767 characters here,
                ' whereas in DevExpress zero means no limit.
                tb.MaxLength = If(Properties.MaxLength > 0, Properties.MaxLength, 32767)
                tb.PasswordChar = Properties.PasswordChar
                tb.ReadOnly = EditorStyle <> TextEditStyles.Standard
            End If
            Box.Enabled = Properties.Enabled
            MyBase.ApplyProperties()
        End Sub

        Protected Overrides Sub UpdateDisplayCore()
            If Box Is Nothing Then Return
            Dim t = GetDisplayText(EditValue)
            Dim tb = TryCast(Box, TextBox), pos = If(tb Is Nothing, 0, tb.SelectionStart)
            If Box.Text = t Then Return
            Box.Text = t
            ' Text the code sets while the user types in the box keeps the caret where the typing was.
            If tb IsNot Nothing AndAlso tb.Focused Then tb.SelectionStart = Math.Min(pos, t.Length)
        End Sub

        ''' <summary>User typing becomes EditValue; a vetoed change or one the mask rejects is undone.</summary>
        Protected Overridable Sub OnBoxTextChanged()
            If Not Syncing Then
                Dim tb = TryCast(Box, TextBox)
                If Not Properties.MaskSettings.Accepts(Box.Text) OrElse Not SetEditValue(Box.Text) Then
                    Dim pos = If(tb Is Nothing, 0, tb.SelectionStart - 1)
                    UpdateDisplay()
                    If tb IsNot Nothing Then tb.SelectionStart = Math.Max(0, Math.Min(pos, tb.TextLength))
                    Return
                End If
            End If
            OnTextChanged(EventArgs.Empty)
        End Sub

        Public Overrides Property Text As String
            Get
                Return If(Box Is Nothing, MyBase.Text, Box.Text)
            End Get
            Set(value As String)
                MyBase.Text = value
            End Set
        End Property

        Public Sub SelectAll()
            If TypeOf Box Is TextBoxBase Then DirectCast(Box, TextBoxBase).SelectAll()
            If TypeOf Box Is ComboBox Then DirectCast(Box, ComboBox).SelectAll()
        End Sub
    End Class

    Public Class MemoEdit
        Inherits TextEdit

        Public Sub New()
            Size = New Size(100, 96)
            ' Mono gives a docked multiline TextBox one line's height when its handle is created.
            AddHandler Box.HandleCreated, Sub(s, e) Box.Height = ClientSize.Height
        End Sub

        Protected Overrides Function CreateBox() As Control
            Return New TextBox With {.Multiline = True, .AcceptsReturn = True, .WordWrap = True}
        End Function

        Protected Overrides Function CreateProperties() As RepositoryItem
            Return New RepositoryItemMemoEdit
        End Function

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public Shadows ReadOnly Property Properties As RepositoryItemMemoEdit
            Get
                Return CType(MyBase.Properties, RepositoryItemMemoEdit)
            End Get
        End Property

        Protected Overrides Sub ApplyProperties()
            If Box IsNot Nothing Then DirectCast(Box, TextBox).ScrollBars = Properties.ScrollBars
            MyBase.ApplyProperties()
        End Sub
    End Class

    ''' <summary>Text box with a WinForms Button for each visible EditorButton of Properties.Buttons; a click on one raises ButtonPressed, ButtonClick, then the editor's Click.</summary>
    Public Class ButtonEdit
        Inherits TextEdit

        Private ReadOnly _buttonHost As Panel
        Private _shown As New List(Of EditorButton)

        Public Sub New()
            _buttonHost = New Panel With {.Dock = DockStyle.Right, .Width = 0}
            Controls.Add(_buttonHost)
            ApplyProperties()
        End Sub

        Protected Overrides Function CreateProperties() As RepositoryItem
            Return New RepositoryItemButtonEdit
        End Function

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public Shadows ReadOnly Property Properties As RepositoryItemButtonEdit
            Get
                Return CType(MyBase.Properties, RepositoryItemButtonEdit)
            End Get
        End Property

        Protected Overrides ReadOnly Property EditorStyle As TextEditStyles
            Get
                Return Properties.TextEditStyle
            End Get
        End Property

        Public Custom Event ButtonClick As EventHandler(Of ButtonPressedEventArgs)
            AddHandler(value As EventHandler(Of ButtonPressedEventArgs))
                AddHandler Properties.ButtonClick, value
            End AddHandler
            RemoveHandler(value As EventHandler(Of ButtonPressedEventArgs))
                RemoveHandler Properties.ButtonClick, value
            End RemoveHandler
            RaiseEvent(sender As Object, e As ButtonPressedEventArgs)
                Properties.RaiseButtonClick(sender, e)
            End RaiseEvent
        End Event

        Public Custom Event ButtonPressed As EventHandler(Of ButtonPressedEventArgs)
            AddHandler(value As EventHandler(Of ButtonPressedEventArgs))
                AddHandler Properties.ButtonPressed, value
            End AddHandler
            RemoveHandler(value As EventHandler(Of ButtonPressedEventArgs))
                RemoveHandler Properties.ButtonPressed, value
            End RemoveHandler
            RaiseEvent(sender As Object, e As ButtonPressedEventArgs)
                Properties.RaiseButtonPressed(sender, e)
            End RaiseEvent
        End Event

        ''' <summary>False for buttons the hosted control already draws (the combo arrow).</summary>
        Protected Overridable Function ShowsButton(button As EditorButton) As Boolean
            Return True
        End Function

        Protected Overrides Sub ApplyProperties()
            MyBase.ApplyProperties()
            If _buttonHost Is Nothing Then Return
            Dim hide = EditorStyle = TextEditStyles.HideTextEditor AndAlso Not TypeOf Box Is ComboBox
            Box.Visible = Not hide
            _buttonHost.Dock = If(hide, DockStyle.Fill, DockStyle.Right)
            Dim wanted = Properties.Buttons.Where(Function(b) b.Visible AndAlso ShowsButton(b)).ToList()
            If Not wanted.SequenceEqual(_shown) Then
                _shown = wanted
                For Each c As Control In _buttonHost.Controls.Cast(Of Control).ToList()
                    c.Dispose()
                Next
                For Each eb In wanted
                    Dim b As New Button With {.Tag = eb, .Width = If(eb.Width > 0, eb.Width, 22), .Dock = DockStyle.Right, .FlatStyle = FlatStyle.Flat, .TabStop = False}
                    b.FlatAppearance.BorderSize = 0
                    AddHandler b.Click, Sub(s, e) OnEditorButtonClick(DirectCast(DirectCast(s, Button).Tag, EditorButton))
                    AddHandler b.Click, Sub(s, e) OnClick(e)
                    _buttonHost.Controls.Add(b)
                Next
            End If
            Dim width = 0
            For Each b As Button In _buttonHost.Controls
                Dim eb = DirectCast(b.Tag, EditorButton)
                b.Enabled = eb.Enabled AndAlso Properties.Enabled
                ' This stub does not draw SVG glyphs, so a button with an SvgImage gets no image
                ' and falls back to its caption or glyph text, while DevExpress draws the SVG.
                b.Image = If(eb.ImageOptions.SvgImage Is Nothing, eb.ImageOptions.Image, Nothing)
                b.Text = If(Not String.IsNullOrEmpty(eb.Caption), eb.Caption, If(b.Image Is Nothing, GlyphText(eb.Kind), ""))
                If hide AndAlso _buttonHost.Controls.Count = 1 Then b.Dock = DockStyle.Fill
                width += b.Width
            Next
            If Not hide Then _buttonHost.Width = width
        End Sub

        Private Shared Function GlyphText(kind As ButtonPredefines) As String
            Select Case kind
                ' Predefined buttons show these text characters in place of the skin glyphs that
                ' DevExpress paints for each ButtonPredefines kind.
                Case ButtonPredefines.Combo, ButtonPredefines.DropDown, ButtonPredefines.Down : Return "▼"
                Case ButtonPredefines.Up : Return "▲"
                Case ButtonPredefines.Left : Return "◀"
                Case ButtonPredefines.Right : Return "▶"
                Case ButtonPredefines.Plus : Return "+"
                Case ButtonPredefines.Minus : Return "-"
                Case ButtonPredefines.Close, ButtonPredefines.Delete, ButtonPredefines.Clear : Return "✕"
                Case ButtonPredefines.OK : Return "✓"
                Case ButtonPredefines.Search : Return "?"
                Case Else : Return "…"
            End Select
        End Function

        ''' <summary>Raises ButtonPressed and ButtonClick for a clicked editor button.</summary>
        Protected Overridable Sub OnEditorButtonClick(button As EditorButton)
            Dim e As New ButtonPressedEventArgs(button)
            Properties.RaiseButtonPressed(Me, e)
            Properties.RaiseButtonClick(Me, e)
        End Sub
    End Class

    ''' <summary>Editor with a drop-down; the default drop-down is a ToolStripDropDown hosting GetPopupContent.</summary>
    Public Class PopupBaseEdit
        Inherits ButtonEdit

        Private _dropDown As ToolStripDropDown
        Private _dropHost As Panel
        Private _content As Control

        Public Event BeforePopup As EventHandler

        Public Sub New()
            AddHandler Box.Click, Sub(s, e) If EditorStyle <> TextEditStyles.Standard AndAlso Not IsPopupOpen Then ShowPopup()
        End Sub

        Protected Overrides Function CreateProperties() As RepositoryItem
            Return New RepositoryItemPopupBase
        End Function

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public Shadows ReadOnly Property Properties As RepositoryItemPopupBase
            Get
                Return CType(MyBase.Properties, RepositoryItemPopupBase)
            End Get
        End Property

        Public Custom Event Popup As EventHandler
            AddHandler(value As EventHandler)
                AddHandler Properties.Popup, value
            End AddHandler
            RemoveHandler(value As EventHandler)
                RemoveHandler Properties.Popup, value
            End RemoveHandler
            RaiseEvent(sender As Object, e As EventArgs)
                Properties.RaisePopup(sender, e)
            End RaiseEvent
        End Event

        Public Custom Event CloseUp As EventHandler(Of CloseUpEventArgs)
            AddHandler(value As EventHandler(Of CloseUpEventArgs))
                AddHandler Properties.CloseUp, value
            End AddHandler
            RemoveHandler(value As EventHandler(Of CloseUpEventArgs))
                RemoveHandler Properties.CloseUp, value
            End RemoveHandler
            RaiseEvent(sender As Object, e As CloseUpEventArgs)
                Properties.RaiseCloseUp(sender, e)
            End RaiseEvent
        End Event

        Public Custom Event QueryPopUp As CancelEventHandler
            AddHandler(value As CancelEventHandler)
                AddHandler Properties.QueryPopUp, value
            End AddHandler
            RemoveHandler(value As CancelEventHandler)
                RemoveHandler Properties.QueryPopUp, value
            End RemoveHandler
            RaiseEvent(sender As Object, e As CancelEventArgs)
                Properties.RaiseQueryPopUp(sender, e)
            End RaiseEvent
        End Event

        Public Overridable ReadOnly Property IsPopupOpen As Boolean
            Get
                Return _dropDown IsNot Nothing AndAlso _dropDown.Visible
            End Get
        End Property

        Public Sub ShowPopup()
            If IsPopupOpen OrElse Not Properties.Enabled Then Return
            RaiseEvent BeforePopup(Me, EventArgs.Empty)
            Dim e As New CancelEventArgs
            Properties.RaiseQueryPopUp(Me, e)
            If e.Cancel OrElse Not OpenPopupCore() Then Return
            Properties.RaisePopup(Me, EventArgs.Empty)
        End Sub

        Public Sub ClosePopup()
            If IsPopupOpen Then ClosePopupCore()
        End Sub

        Protected Overridable Function OpenPopupCore() As Boolean
            Dim content = GetPopupContent()
            If content Is Nothing Then Return False
            If _dropDown Is Nothing Then
                _dropHost = New Panel
                _dropDown = New ToolStripDropDown With {.Padding = Padding.Empty}
                _dropDown.Items.Add(New ToolStripControlHost(_dropHost) With {.Margin = Padding.Empty, .Padding = Padding.Empty, .AutoSize = False, .ControlAlign = ContentAlignment.TopLeft})
                AddHandler _dropDown.Closed, AddressOf DropDown_Closed
            End If
            _content = content
            Dim size = content.Size
            size.Width = Math.Max(size.Width, Width)
            content.Dock = DockStyle.Fill
            content.Visible = True
            _dropHost.Controls.Add(content)
            _dropHost.Size = size
            _dropDown.Items(0).Size = size
            _dropDown.Show(Me, New Point(0, Height))
            If TypeOf Properties Is RepositoryItemPopupContainerEdit AndAlso DirectCast(Properties, RepositoryItemPopupContainerEdit).FocusPopupControl Then content.Focus()
            Return True
        End Function

        Protected Overridable Sub ClosePopupCore()
            _dropDown.Close(ToolStripDropDownCloseReason.CloseCalled)
        End Sub

        Private Sub DropDown_Closed(sender As Object, e As ToolStripDropDownClosedEventArgs)
            If _content IsNot Nothing Then
                _dropHost.Controls.Remove(_content)
                _content.Dock = DockStyle.None
                _content.Visible = False
                _content = Nothing
            End If
            OnPopupClosed(e.CloseReason <> ToolStripDropDownCloseReason.Keyboard)
        End Sub

        ''' <summary>The control shown in the drop-down (kept by the caller; removed again on close).</summary>
        Protected Overridable Function GetPopupContent() As Control
            Return Nothing
        End Function

        ''' <summary>Value the drop-down proposes when it closes.</summary>
        Protected Overridable Function GetPopupValue() As Object
            Return EditValue
        End Function

        ''' <summary>Raises CloseUp, then takes the proposed value unless the handler refused it.</summary>
        Protected Sub OnPopupClosed(accept As Boolean)
            Dim e As New CloseUpEventArgs(If(accept, GetPopupValue(), EditValue)) With {.AcceptValue = accept}
            Properties.RaiseCloseUp(Me, e)
            If e.AcceptValue AndAlso Not SetEditValue(e.Value) Then OnPopupValueRejected()
        End Sub

        ''' <summary>EditValueChanging refused the value proposed by the closing drop-down.</summary>
        Protected Overridable Sub OnPopupValueRejected()
        End Sub

        Protected Overrides Sub OnEditorButtonClick(button As EditorButton)
            Dim e As New ButtonPressedEventArgs(button)
            Properties.RaiseButtonPressed(Me, e)
            If button.Kind = ButtonPredefines.Combo OrElse button.Kind = ButtonPredefines.DropDown Then
                If IsPopupOpen Then ClosePopup() Else ShowPopup()
            End If
            Properties.RaiseButtonClick(Me, e)
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso _dropDown IsNot Nothing Then
                If _content IsNot Nothing Then _dropHost.Controls.Remove(_content)
                _dropDown.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>ComboBox whose list is Properties.Items; EditValue is the selected item (or typed text).</summary>
    Public Class ComboBoxEdit
        Inherits PopupBaseEdit

        Private _lastIndex As Integer = -1

        Public Event SelectedIndexChanged As EventHandler
        Public Event SelectedValueChanged As EventHandler

        Public Sub New()
            Dim cb = Combo
            AddHandler cb.SelectedIndexChanged, Sub(s, e) If Not Syncing AndAlso cb.SelectedIndex >= 0 Then SetEditValue(Properties.Items(cb.SelectedIndex))
            AddHandler cb.DropDown, Sub(s, e) Properties.RaisePopup(Me, EventArgs.Empty)
            AddHandler cb.DropDownClosed, Sub(s, e) OnPopupClosed(True)
            AddHandler cb.KeyPress, Sub(s, e) If EditorStyle <> TextEditStyles.Standard Then e.Handled = True
            AddHandler cb.KeyDown, Sub(s, e) If EditorStyle <> TextEditStyles.Standard AndAlso e.KeyCode = Keys.Delete Then e.Handled = True
            ApplyProperties()
        End Sub

        Private ReadOnly Property Combo As ComboBox
            Get
                Return DirectCast(Box, ComboBox)
            End Get
        End Property

        Protected Overrides Function CreateBox() As Control
            Return New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDown}
        End Function

        Protected Overrides Function CreateProperties() As RepositoryItem
            Return New RepositoryItemComboBox
        End Function

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public Shadows ReadOnly Property Properties As RepositoryItemComboBox
            Get
                Return CType(MyBase.Properties, RepositoryItemComboBox)
            End Get
        End Property

        Protected Overrides Function ShowsButton(button As EditorButton) As Boolean
            Return button.Kind <> ButtonPredefines.Combo AndAlso button.Kind <> ButtonPredefines.DropDown
        End Function

        Protected Overrides Sub ApplyProperties()
            If TypeOf Box Is ComboBox Then
                Dim items = Properties.Items.Cast(Of Object).ToArray()
                If Not items.SequenceEqual(Combo.Items.Cast(Of Object)) Then
                    Syncing = True
                    Combo.BeginUpdate()
                    Combo.Items.Clear()
                    Combo.Items.AddRange(items)
                    Combo.EndUpdate()
                    Syncing = False
                End If
                Combo.MaxDropDownItems = Math.Max(1, Properties.DropDownRows)
                Combo.MaxLength = Properties.MaxLength
            End If
            MyBase.ApplyProperties()
            If TypeOf Box Is ComboBox Then _lastIndex = SelectedIndex
        End Sub

        Protected Overrides Sub UpdateDisplayCore()
            If Not TypeOf Box Is ComboBox Then Return
            Dim i = SelectedIndex
            If i >= 0 Then
                If Combo.SelectedIndex <> i Then Combo.SelectedIndex = i
            Else
                If Combo.SelectedIndex <> -1 Then Combo.SelectedIndex = -1
                Dim t = GetDisplayText(EditValue)
                If Combo.Text <> t Then Combo.Text = t
            End If
        End Sub

        Protected Overrides Sub OnBoxTextChanged()
            If Not Syncing AndAlso EditorStyle = TextEditStyles.Standard AndAlso Combo.SelectedIndex < 0 Then
                If Not SetEditValue(Combo.Text) Then Return
            End If
            OnTextChanged(EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnEditValueChanged(oldValue As Object)
            If SelectedIndex <> _lastIndex Then
                _lastIndex = SelectedIndex
                RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
            End If
            RaiseEvent SelectedValueChanged(Me, EventArgs.Empty)
        End Sub

        Public Overrides ReadOnly Property IsPopupOpen As Boolean
            Get
                Return Combo.DroppedDown
            End Get
        End Property

        Protected Overrides Function OpenPopupCore() As Boolean
            Combo.Focus()
            Combo.DroppedDown = True
            Return False
        End Function

        Protected Overrides Sub ClosePopupCore()
            Combo.DroppedDown = False
        End Sub

        ''' <summary>Index of EditValue in Properties.Items, -1 if absent.</summary>
        Public Property SelectedIndex As Integer
            Get
                Return If(EditValue Is Nothing, -1, Properties.Items.IndexOf(EditValue))
            End Get
            Set(value As Integer)
                EditValue = If(value >= 0 AndAlso value < Properties.Items.Count, Properties.Items(value), Nothing)
            End Set
        End Property

        ''' <summary>The same as EditValue, whether or not it is one of Properties.Items.</summary>
        Public Property SelectedItem As Object
            Get
                Return EditValue
            End Get
            Set(value As Object)
                EditValue = value
            End Set
        End Property

        ''' <summary>Text of the selected item (the text shown).</summary>
        Public Property SelectedText As String
            Get
                ' The getter returns the whole Text and the setter replaces EditValue, unlike
                ' DevExpress, where SelectedText is the highlighted part of the edit text.
                Return Text
            End Get
            Set(value As String)
                EditValue = value
            End Set
        End Property
    End Class

    Public Class PopupContainerEdit
        Inherits PopupBaseEdit

        Protected Overrides Function CreateProperties() As RepositoryItem
            Return New RepositoryItemPopupContainerEdit
        End Function

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public Shadows ReadOnly Property Properties As RepositoryItemPopupContainerEdit
            Get
                Return CType(MyBase.Properties, RepositoryItemPopupContainerEdit)
            End Get
        End Property

        Public Custom Event QueryResultValue As EventHandler(Of QueryResultValueEventArgs)
            AddHandler(value As EventHandler(Of QueryResultValueEventArgs))
                AddHandler Properties.QueryResultValue, value
            End AddHandler
            RemoveHandler(value As EventHandler(Of QueryResultValueEventArgs))
                RemoveHandler Properties.QueryResultValue, value
            End RemoveHandler
            RaiseEvent(sender As Object, e As QueryResultValueEventArgs)
                Properties.RaiseQueryResultValue(sender, e)
            End RaiseEvent
        End Event

        Protected Overrides Function GetPopupContent() As Control
            Return Properties.PopupControl
        End Function

        ''' <summary>QueryResultValue decides the value taken from the popup.</summary>
        Protected Overrides Function GetPopupValue() As Object
            Dim e As New QueryResultValueEventArgs(EditValue)
            Properties.RaiseQueryResultValue(Me, e)
            Return e.Value
        End Function
    End Class

    ''' <summary>
    ''' Drop-down CheckedListBox over Properties.Items. EditValue is the checked values joined with
    ''' ", " and follows the item states (and sets them when assigned).
    ''' </summary>
    Public Class CheckedComboBoxEdit
        Inherits PopupContainerEdit

        Private _list As CheckedListBox
        Private _syncItems As Boolean

        Public Sub New()
            ' The drop-down is a plain CheckedListBox, without the Select All item or the OK and
            ' Cancel buttons that the DevExpress checked combo shows.
            _list = New CheckedListBox With {.CheckOnClick = True, .IntegralHeight = False, .BorderStyle = BorderStyle.None}
            AddHandler _list.ItemCheck, AddressOf List_ItemCheck
            ApplyProperties()
        End Sub

        Protected Overrides Function CreateProperties() As RepositoryItem
            Return New RepositoryItemCheckedComboBoxEdit
        End Function

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public Shadows ReadOnly Property Properties As RepositoryItemCheckedComboBoxEdit
            Get
                Return CType(MyBase.Properties, RepositoryItemCheckedComboBoxEdit)
            End Get
        End Property

        Private Const Separator As String = ", "

        Private Function ItemsValue() As String
            Return String.Join(Separator, Properties.Items.Where(Function(i) i.CheckState = CheckState.Checked).Select(Function(i) Convert.ToString(i.Value)))
        End Function

        Protected Overrides Function FormatValue(value As Object) As String
            Return String.Join(Separator, Properties.Items.Where(Function(i) i.CheckState = CheckState.Checked).Select(Function(i) i.ToString()))
        End Function

        Protected Overrides Sub ApplyProperties()
            MyBase.ApplyProperties()
            If _list Is Nothing OrElse _syncItems OrElse IsPopupOpen Then Return
            Dim v = ItemsValue()
            If Not Equals(v, EditValue) AndAlso Not (v = "" AndAlso EditValue Is Nothing) Then SetEditValue(v)
        End Sub

        Protected Overrides Sub OnEditValueChanged(oldValue As Object)
            SyncItems()
        End Sub

        Protected Overrides Sub OnPopupValueRejected()
            SyncItems()
        End Sub

        ''' <summary>Checks exactly the items whose Value is listed in EditValue.</summary>
        Private Sub SyncItems()
            If _syncItems Then Return
            Dim parts = Convert.ToString(EditValue).Split(Separator(0)).Select(Function(p) p.Trim()).ToList()
            _syncItems = True
            For Each it In Properties.Items
                If it.CheckState = CheckState.Indeterminate AndAlso Not it.Enabled Then Continue For
                it.CheckState = If(parts.Contains(Convert.ToString(it.Value).Trim()), CheckState.Checked, CheckState.Unchecked)
            Next
            _syncItems = False
            UpdateDisplay()
        End Sub

        Protected Overrides Function GetPopupContent() As Control
            _list.Items.Clear()
            For Each it In Properties.Items
                _list.Items.Add(it, it.CheckState)
            Next
            _list.Size = New Size(Width, Math.Min(Math.Max(1, _list.Items.Count), 10) * _list.ItemHeight + 4)
            Return _list
        End Function

        Private Sub List_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs)
            Dim it = DirectCast(_list.Items(e.Index), CheckedListBoxItem)
            If Not it.Enabled Then
                e.NewValue = e.CurrentValue
            Else
                it.CheckState = e.NewValue
            End If
        End Sub

        Protected Overrides Function GetPopupValue() As Object
            Return ItemsValue()
        End Function

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then _list.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>
    ''' Read-only text with a drop-down list of the DataSource rows. EditValue is the ValueMember
    ''' of the chosen row; the text is its DisplayMember. Rows are re-read on each drop-down.
    ''' </summary>
    Public Class LookUpEdit
        Inherits PopupBaseEdit

        Private ReadOnly _list As ListBox
        Private _rows As New List(Of Object)

        Public Event CustomDrawCell As EventHandler(Of DevExpress.XtraEditors.Popup.LookUpCustomDrawCellArgs)

        Public Sub New()
            _list = New ListBox With {.DrawMode = DrawMode.OwnerDrawFixed, .IntegralHeight = False, .BorderStyle = BorderStyle.None}
            AddHandler _list.DrawItem, AddressOf List_DrawItem
            AddHandler _list.MouseClick, Sub(s, e) If _list.IndexFromPoint(e.Location) >= 0 Then ClosePopup()
            AddHandler _list.KeyDown, Sub(s, e) If e.KeyCode = Keys.Enter Then ClosePopup()
        End Sub

        Protected Overrides Function CreateProperties() As RepositoryItem
            Return New RepositoryItemLookUpEdit
        End Function

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public Shadows ReadOnly Property Properties As RepositoryItemLookUpEdit
            Get
                Return CType(MyBase.Properties, RepositoryItemLookUpEdit)
            End Get
        End Property

        Protected Overrides ReadOnly Property EditorStyle As TextEditStyles
            Get
                ' The text box is always read-only here and Properties.TextEditStyle is ignored,
                ' whereas DevExpress honours that setting, and its default lets the user type to
                ' find a row.
                Return TextEditStyles.DisableTextEditor
            End Get
        End Property

        ''' <summary>Index of the row holding EditValue, -1 if none.</summary>
        Public Property ItemIndex As Integer
            Get
                Return Properties.GetIndexByKeyValue(EditValue)
            End Get
            Set(value As Integer)
                Dim rows = Properties.GetRows()
                EditValue = If(value >= 0 AndAlso value < rows.Count, Properties.GetKeyValue(rows(value)), Nothing)
            End Set
        End Property

        Protected Overrides Function FormatValue(value As Object) As String
            Return Properties.GetDisplayText(value)
        End Function

        ''' <summary>
        ''' The popup is a single-column list that shows each row's display value, whereas
        ''' DevExpress shows a grid built from Properties.Columns, with headers.
        ''' </summary>
        Protected Overrides Function GetPopupContent() As Control
            _rows = Properties.GetRows()
            _list.Items.Clear()
            For Each r In _rows
                _list.Items.Add(r)
            Next
            _list.SelectedIndex = Properties.GetIndexByKeyValue(EditValue)
            _list.ItemHeight = Font.Height + 4
            _list.Size = New Size(Width, Math.Min(Math.Max(1, _rows.Count), 12) * _list.ItemHeight + 4)
            Return _list
        End Function

        Protected Overrides Function GetPopupValue() As Object
            Return If(_list.SelectedIndex < 0, EditValue, Properties.GetKeyValue(_rows(_list.SelectedIndex)))
        End Function

        ''' <summary>Raises CustomDrawCell for the row, then paints it with the appearance it left.</summary>
        Private Sub List_DrawItem(sender As Object, e As DrawItemEventArgs)
            If e.Index < 0 OrElse e.Index >= _rows.Count Then Return
            Dim selected = (e.State And DrawItemState.Selected) <> 0
            Dim a As New DevExpress.Utils.AppearanceObject With {.Font = e.Font, .ForeColor = If(selected, SystemColors.HighlightText, _list.ForeColor), .BackColor = If(selected, SystemColors.Highlight, _list.BackColor)}
            Dim args As New DevExpress.XtraEditors.Popup.LookUpCustomDrawCellArgs(_rows(e.Index), a)
            RaiseEvent CustomDrawCell(Me, args)
            If args.Handled Then Return
            Using b As New SolidBrush(a.BackColor)
                e.Graphics.FillRectangle(b, e.Bounds)
            End Using
            TextRenderer.DrawText(e.Graphics, Convert.ToString(Properties.GetDisplayValue(_rows(e.Index))), a.Font, e.Bounds, a.ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left)
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then _list.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>DateTimePicker; EditValue is a Date, or Nothing (shown blank).</summary>
    Public Class DateEdit
        Inherits PopupBaseEdit

        Public Sub New()
            Dim p = Picker
            AddHandler p.ValueChanged, Sub(s, e) If Not Syncing Then SetEditValue(p.Value)
            AddHandler p.DropDown, Sub(s, e) Properties.RaisePopup(Me, EventArgs.Empty)
            AddHandler p.CloseUp, Sub(s, e) OnPopupClosed(True)
            UpdateDisplay()
        End Sub

        Private ReadOnly Property Picker As DateTimePicker
            Get
                Return DirectCast(Box, DateTimePicker)
            End Get
        End Property

        Protected Overrides Function CreateBox() As Control
            Return New DateTimePicker With {.Format = DateTimePickerFormat.Short}
        End Function

        Protected Overrides Function CreateProperties() As RepositoryItem
            Return New RepositoryItemDateEdit
        End Function

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public Shadows ReadOnly Property Properties As RepositoryItemDateEdit
            Get
                Return CType(MyBase.Properties, RepositoryItemDateEdit)
            End Get
        End Property

        Protected Overrides Function ShowsButton(button As EditorButton) As Boolean
            Return button.Kind <> ButtonPredefines.Combo AndAlso button.Kind <> ButtonPredefines.DropDown
        End Function

        Protected Overrides Sub UpdateDisplayCore()
            If Not TypeOf Box Is DateTimePicker Then Return
            If TypeOf EditValue Is Date Then
                Picker.Format = DateTimePickerFormat.Short
                Dim d = CDate(EditValue)
                ' Dates outside the range DateTimePicker accepts leave the picker showing its
                ' previous value while EditValue keeps the new one, whereas DevExpress DateEdit
                ' displays them.
                If d >= Picker.MinDate AndAlso d <= Picker.MaxDate Then Picker.Value = d
            Else
                Picker.Format = DateTimePickerFormat.Custom
                ' A null EditValue shows as a blank field here, whereas DevExpress shows
                ' Properties.NullText in that case.
                Picker.CustomFormat = " "
            End If
        End Sub

        Protected Overrides Sub OnBoxTextChanged()
            OnTextChanged(EventArgs.Empty)
        End Sub

        Protected Overrides Function OpenPopupCore() As Boolean
            ' ShowPopup does not open the calendar here: this only focuses the picker and returns
            ' False, so ShowPopup raises no Popup, whereas in DevExpress ShowPopup drops the
            ' calendar down.
            Picker.Focus()
            Return False
        End Function
    End Class

End Namespace
