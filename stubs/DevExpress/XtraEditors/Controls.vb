' Stand-in for DevExpress.XtraEditors.Controls and .Popup: editor buttons, item collections and
' event arguments of the DevExpress editors.
Imports System.ComponentModel

Namespace DevExpress.XtraEditors.Controls

    ''' <summary>
    ''' Imitates the DevExpress editor helper types: plain enums, event-argument holders and item
    ''' collections. The collections tell their owner about changes through Friend events (Changed,
    ''' ListChanged, ItemCheckStateChanged). Several classes here carry only a few of the library's
    ''' members.
    ''' </summary>
    Public Enum ButtonPredefines
        Close
        Right
        Left
        Up
        Down
        Ellipsis
        Glyph
        Combo
        Plus
        Minus
        Delete
        OK
        Search
        Clear
        DropDown
    End Enum

    Public Enum TextEditStyles
        Standard
        DisableTextEditor
        HideTextEditor
    End Enum

    Public Enum BorderStyles
        [Default]
        NoBorder
        Simple
        Flat
        HotFlat
        UltraFlat
        Style3D
        Office2003
    End Enum

    Public Enum PictureSizeMode
        Clip
        Stretch
        Zoom
        StretchHorizontal
        StretchVertical
        Squeeze
    End Enum

    Public Enum CameraMenuItemVisibility
        Auto
        Always
        Never
    End Enum

    Public Enum CheckBoxStyle
        [Default]
        [Custom]
        SvgCheckBox1
        SvgStar1
        SvgStar2
        SvgFlag1
        SvgFlag2
        SvgHeart1
        SvgHeart2
        SvgThumb1
        SvgLock1
        SvgToggle1
        SvgToggle2
        SvgRadio1
        SvgRadio2
        SvgToggleSwitch
        SvgToggleSwitch1
        SvgToggleWithRectThumb
    End Enum

    Public Enum CheckStyles
        Standard
        Radio
        UserDefined
        Style1
        Style2
        Style3
    End Enum

    Public Enum PaintStyles
        [Default]
        Light
    End Enum

    Public Enum StyleIndeterminate
        Inactive
        Unchecked
        InactiveChecked
        Checked
    End Enum

    Public Class EditorButtonImageOptions
        Public Property SvgImage As DevExpress.Utils.Svg.SvgImage
        Public Property SvgImageSize As Size
        Public Property SvgImageColorizationMode As DevExpress.Utils.SvgImageColorizationMode
        Public Property AllowGlyphSkinning As DevExpress.Utils.DefaultBoolean = DevExpress.Utils.DefaultBoolean.Default
        Public Property Image As Image
    End Class

    Public Class ContextImageOptions
        Public Property SvgImage As DevExpress.Utils.Svg.SvgImage
    End Class

    ''' <summary>A button shown beside an editor's text box.</summary>
    Public Class EditorButton
        Private _imageOptions As EditorButtonImageOptions = New EditorButtonImageOptions

        Public Sub New()
            Me.New(ButtonPredefines.Ellipsis)
        End Sub

        Public Sub New(kind As ButtonPredefines)
            Me.Kind = kind
        End Sub

        ''' <summary>
        ''' This constructor keeps only the kind, caption, width, enabled and visible flags, image
        ''' options and tag. It ignores isLeft, the shortcut, the four appearances and the tooltip
        ''' arguments, whereas the library button keeps them and places an isLeft button on the
        ''' editor's left side.
        ''' </summary>
        Public Sub New(kind As ButtonPredefines, caption As String, width As Integer, enabled As Boolean, visible As Boolean, isLeft As Boolean,
                       imageOptions As EditorButtonImageOptions, shortcut As DevExpress.Utils.KeyShortcut,
                       appearance As DevExpress.Utils.SerializableAppearanceObject, appearanceHovered As DevExpress.Utils.SerializableAppearanceObject,
                       appearancePressed As DevExpress.Utils.SerializableAppearanceObject, appearanceDisabled As DevExpress.Utils.SerializableAppearanceObject,
                       toolTip As String, tag As Object, superTip As DevExpress.Utils.SuperToolTip, toolTipAnchor As DevExpress.Utils.ToolTipAnchor)
            Me.Kind = kind
            Me.Caption = caption
            Me.Width = width
            Me.Enabled = enabled
            Me.Visible = visible
            If imageOptions IsNot Nothing Then _imageOptions = imageOptions
            Me.Tag = tag
        End Sub

        Public Property Kind As ButtonPredefines
        Public Property Caption As String = ""
        Public Property Width As Integer = -1
        Public Property Enabled As Boolean = True
        Public Property Visible As Boolean = True
        Public Property Tag As Object

        Public ReadOnly Property ImageOptions As EditorButtonImageOptions
            Get
                Return _imageOptions
            End Get
        End Property
    End Class

    Public Class EditorButtonCollection
        Inherits ObjectModel.Collection(Of EditorButton)

        Friend Event Changed As EventHandler

        Public Sub AddRange(buttons As EditorButton())
            For Each b In buttons
                Add(b)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As EditorButton)
            MyBase.InsertItem(index, item)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
        Protected Overrides Sub SetItem(index As Integer, item As EditorButton)
            MyBase.SetItem(index, item)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class ButtonPressedEventArgs
        Inherits EventArgs
        Public Sub New(button As EditorButton)
            Me.Button = button
        End Sub
        Public ReadOnly Property Button As EditorButton
    End Class

    Public Class ChangingEventArgs
        Inherits CancelEventArgs
        Public Sub New(oldValue As Object, newValue As Object)
            Me.OldValue = oldValue
            Me.NewValue = newValue
        End Sub
        Public ReadOnly Property OldValue As Object
        Public Property NewValue As Object
    End Class

    Public Class ItemCheckEventArgs
        Inherits EventArgs
        Public Sub New(index As Integer, state As CheckState)
            Me.Index = index
            Me.State = state
        End Sub
        Public Property Index As Integer
        Public Property State As CheckState
    End Class

    Public Class CloseUpEventArgs
        Inherits EventArgs
        Public Sub New(value As Object)
            Me.Value = value
        End Sub
        Public Property Value As Object
        Public Property AcceptValue As Boolean = True
    End Class

    Public Class CustomDisplayTextEventArgs
        Inherits EventArgs
        Public Sub New(value As Object, displayText As String)
            Me.Value = value
            Me.DisplayText = displayText
        End Sub
        Public ReadOnly Property Value As Object
        Public Property DisplayText As String
    End Class

    Public Class QueryResultValueEventArgs
        Inherits EventArgs
        Public Sub New(value As Object)
            Me.Value = value
        End Sub
        Public Property Value As Object
    End Class

    ''' <summary>Item of a checked list: ToString shows Description, else Value.</summary>
    Public Class CheckedListBoxItem
        Private _value As Object
        Private _description As String
        Private _checkState As CheckState
        Private _enabled As Boolean = True
        Friend Owner As CheckedListBoxItemCollection

        Public Sub New()
        End Sub
        Public Sub New(value As Object)
            _value = value
        End Sub
        Public Sub New(value As Object, description As String)
            _value = value
            _description = description
        End Sub
        Public Sub New(value As Object, description As String, checkState As CheckState)
            Me.New(value, description)
            _checkState = checkState
        End Sub

        Public Property Value As Object
            Get
                Return _value
            End Get
            Set(v As Object)
                _value = v
                Owner?.OnItemChanged(Me, False)
            End Set
        End Property

        Public Property Description As String
            Get
                Return _description
            End Get
            Set(v As String)
                _description = v
                Owner?.OnItemChanged(Me, False)
            End Set
        End Property

        Public Property CheckState As CheckState
            Get
                Return _checkState
            End Get
            Set(v As CheckState)
                If v = _checkState Then Return
                _checkState = v
                Owner?.OnItemChanged(Me, True)
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(v As Boolean)
                _enabled = v
                Owner?.OnItemChanged(Me, False)
            End Set
        End Property

        Public Property Tag As Object

        Public Overrides Function ToString() As String
            If Not String.IsNullOrEmpty(_description) Then Return _description
            Return If(_value Is Nothing, "", _value.ToString())
        End Function
    End Class

    ''' <summary>Items of a CheckedListBoxControl / CheckedComboBoxEdit; reports additions and state changes to its owner.</summary>
    Public Class CheckedListBoxItemCollection
        Implements IEnumerable(Of CheckedListBoxItem)

        Private ReadOnly _items As New List(Of CheckedListBoxItem)
        Private _updateCount As Integer

        ''' <summary>The list of items changed (added, removed, text).</summary>
        Friend Event ListChanged As EventHandler
        ''' <summary>The check state of an item changed.</summary>
        Friend Event ItemCheckStateChanged(item As CheckedListBoxItem)

        Default Public ReadOnly Property Item(index As Integer) As CheckedListBoxItem
            Get
                Return _items(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Public Function Add(item As Object) As Integer
            Dim it = TryCast(item, CheckedListBoxItem)
            If it Is Nothing Then it = New CheckedListBoxItem(item)
            it.Owner = Me
            _items.Add(it)
            OnListChanged()
            Return _items.Count - 1
        End Function

        Public Sub AddRange(items As CheckedListBoxItem())
            BeginUpdate()
            For Each it In items
                Add(it)
            Next
            EndUpdate()
        End Sub

        Public Function IndexOf(item As Object) As Integer
            Dim i = _items.IndexOf(TryCast(item, CheckedListBoxItem))
            If i < 0 Then i = _items.FindIndex(Function(x) Equals(x.Value, item))
            Return i
        End Function

        Public Function Contains(item As Object) As Boolean
            Return IndexOf(item) >= 0
        End Function

        Public Sub Remove(item As Object)
            Dim i = IndexOf(item)
            If i >= 0 Then RemoveAt(i)
        End Sub

        Public Sub RemoveAt(index As Integer)
            _items(index).Owner = Nothing
            _items.RemoveAt(index)
            OnListChanged()
        End Sub

        Public Sub Clear()
            For Each it In _items
                it.Owner = Nothing
            Next
            _items.Clear()
            OnListChanged()
        End Sub

        Public Sub BeginUpdate()
            _updateCount += 1
        End Sub

        Public Sub EndUpdate()
            _updateCount -= 1
            If _updateCount = 0 Then OnListChanged()
        End Sub

        Private Sub OnListChanged()
            If _updateCount = 0 Then RaiseEvent ListChanged(Me, EventArgs.Empty)
        End Sub

        Friend Sub OnItemChanged(item As CheckedListBoxItem, stateChanged As Boolean)
            If stateChanged Then
                RaiseEvent ItemCheckStateChanged(item)
            Else
                OnListChanged()
            End If
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of CheckedListBoxItem) Implements IEnumerable(Of CheckedListBoxItem).GetEnumerator
            Return _items.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function
    End Class

    ''' <summary>Drop-down list of a ComboBoxEdit / RepositoryItemComboBox.</summary>
    Public Class ComboBoxItemCollection
        Implements IEnumerable

        Private ReadOnly _items As New List(Of Object)
        Private _updateCount As Integer

        Friend Event Changed As EventHandler

        Default Public ReadOnly Property Item(index As Integer) As Object
            Get
                Return _items(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Public Function Add(item As Object) As Integer
            _items.Add(item)
            OnChanged()
            Return _items.Count - 1
        End Function

        Public Sub AddRange(items As ICollection)
            For Each it In items
                _items.Add(it)
            Next
            OnChanged()
        End Sub

        Public Sub Insert(index As Integer, item As Object)
            _items.Insert(index, item)
            OnChanged()
        End Sub

        Public Function IndexOf(item As Object) As Integer
            Return _items.IndexOf(item)
        End Function

        Public Function Contains(item As Object) As Boolean
            Return _items.Contains(item)
        End Function

        Public Sub Remove(item As Object)
            If _items.Remove(item) Then OnChanged()
        End Sub

        Public Sub RemoveAt(index As Integer)
            _items.RemoveAt(index)
            OnChanged()
        End Sub

        Public Sub Clear()
            _items.Clear()
            OnChanged()
        End Sub

        Public Sub BeginUpdate()
            _updateCount += 1
        End Sub

        Public Sub EndUpdate()
            _updateCount -= 1
            OnChanged()
        End Sub

        Private Sub OnChanged()
            If _updateCount <= 0 Then RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function
    End Class

    ''' <summary>
    ''' Only FieldName and Visible exist here; the library column also has a caption, a width and
    ''' format settings.
    ''' </summary>
    Public Class LookUpColumnInfo
        Public Sub New()
        End Sub
        Public Sub New(fieldName As String)
            Me.FieldName = fieldName
        End Sub
        Public Property FieldName As String
        Public Property Visible As Boolean = True
    End Class

    Public Class LookUpColumnInfoCollection
        Inherits ObjectModel.Collection(Of LookUpColumnInfo)
    End Class

End Namespace

Namespace DevExpress.XtraEditors.Popup

    ''' <summary>Raised for each row drawn in a LookUpEdit drop-down; Row is the data item.</summary>
    Public Class LookUpCustomDrawCellArgs
        Inherits EventArgs
        Public Sub New(row As Object, appearance As DevExpress.Utils.AppearanceObject)
            Me.Row = row
            Me.Appearance = appearance
        End Sub
        Public ReadOnly Property Row As Object
        Public ReadOnly Property Appearance As DevExpress.Utils.AppearanceObject
        Public Property Handled As Boolean
    End Class

End Namespace
