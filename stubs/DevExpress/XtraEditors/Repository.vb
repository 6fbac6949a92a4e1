' Stand-in for DevExpress.XtraEditors.Repository: the settings and events of each editor. An editor
' keeps its events here, so in-place editors of grid and tree cells (CreateEditor) share them.
Imports System.ComponentModel
Imports DevExpress.XtraEditors.Controls

Namespace DevExpress.XtraEditors.Repository

    Public Enum CalendarView
        [Default]
        Classic
        Vista
        TouchUI
        Fluent
    End Enum

    ''' <summary>Shared settings and events of an editor; standalone instances are cell editors.</summary>
    Public Class RepositoryItem
        Inherits Component
        Implements ISupportInitialize

        Private _initCount As Integer
        Private _enabled As Boolean = True

        ''' <summary>A setting that the editor displays changed.</summary>
        Friend Event PropertiesChanged As EventHandler

        Public Event EditValueChanged As EventHandler
        Public Event EditValueChanging As EventHandler(Of ChangingEventArgs)
        Public Event Click As EventHandler

        Public Property Name As String
        Public Property AutoHeight As Boolean = True
        Public Property [ReadOnly] As Boolean
        Public Property AllowHtmlDraw As DevExpress.Utils.DefaultBoolean = DevExpress.Utils.DefaultBoolean.Default
        Public ReadOnly Property Appearance As New DevExpress.Utils.AppearanceObject

        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value
                OnPropertiesChanged()
            End Set
        End Property

        ''' <summary>True between BeginInit and EndInit: editors raise no events then.</summary>
        Public ReadOnly Property IsLoading As Boolean
            Get
                Return _initCount > 0
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initCount += 1
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If _initCount > 0 Then _initCount -= 1
            OnPropertiesChanged()
        End Sub

        Protected Sub OnPropertiesChanged()
            RaiseEvent PropertiesChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Text an editor of this item shows for editValue.</summary>
        Public Overridable Function GetDisplayText(editValue As Object) As String
            ' RepositoryItemTextEdit does not override this, so its DisplayFormat is never applied
            ' and values show as plain ToString in this stub, unlike DevExpress, which formats
            ' display text by DisplayFormat.
            Return If(editValue Is Nothing, "", editValue.ToString())
        End Function

        ''' <summary>New editor that uses this item as its Properties (in-place cell editor).</summary>
        Public Function CreateEditor() As BaseEdit
            Dim editor = CreateEditorInstance()
            editor.SetProperties(Me)
            Return editor
        End Function

        Protected Overridable Function CreateEditorInstance() As BaseEdit
            Return New BaseEdit
        End Function

        Public Sub RaiseEditValueChanged(sender As Object, e As EventArgs)
            RaiseEvent EditValueChanged(sender, e)
        End Sub

        Public Sub RaiseEditValueChanging(sender As Object, e As ChangingEventArgs)
            RaiseEvent EditValueChanging(sender, e)
        End Sub

        Public Sub RaiseClick(sender As Object, e As EventArgs)
            RaiseEvent Click(sender, e)
        End Sub
    End Class

    ''' <summary>Mask settings; a regular-expression "mask" restricts the text to full matches.</summary>
    Public Class MaskSettings
        Private ReadOnly _values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Public Sub [Set](name As String, value As Object)
            _values(name) = value
        End Sub

        Public Function [Get](name As String) As Object
            Dim v As Object = Nothing
            _values.TryGetValue(name, v)
            Return v
        End Function

        ''' <summary>True when text is empty or no regular-expression mask rejects it.</summary>
        Friend Function Accepts(text As String) As Boolean
            Dim mask = TryCast([Get]("mask"), String)
            If String.IsNullOrEmpty(text) OrElse String.IsNullOrEmpty(mask) Then Return True
            ' Any mask manager other than the regular-expression one accepts every text in this
            ' stub, unlike DevExpress, which also enforces numeric, date-time and simple masks.
            If Not Equals([Get]("MaskManagerType"), GetType(DevExpress.Data.Mask.RegExpMaskManager)) Then Return True
            Return System.Text.RegularExpressions.Regex.IsMatch(text, "^(?:" & mask & ")$")
        End Function
    End Class

    Public Class RepositoryItemTextEdit
        Inherits RepositoryItem

        Private _maxLength As Integer
        Private _passwordChar As Char = ChrW(0)

        Public Property MaxLength As Integer
            Get
                Return _maxLength
            End Get
            Set(value As Integer)
                _maxLength = value
                OnPropertiesChanged()
            End Set
        End Property

        Public Property PasswordChar As Char
            Get
                Return _passwordChar
            End Get
            Set(value As Char)
                _passwordChar = value
                OnPropertiesChanged()
            End Set
        End Property

        Public Property NullValuePrompt As String
        Public Property NullText As String = ""
        Public Property BeepOnError As Boolean
        Public Property AllowMouseWheel As Boolean = True
        Public Property UseMaskAsDisplayFormat As Boolean
        Public Property BorderStyle As BorderStyles
        Public ReadOnly Property DisplayFormat As New DevExpress.Utils.FormatInfo
        Public ReadOnly Property MaskSettings As New MaskSettings
        Public ReadOnly Property ContextImageOptions As New ContextImageOptions

        Protected Overrides Function CreateEditorInstance() As BaseEdit
            Return New TextEdit
        End Function
    End Class

    Public Class ContextButtonCollection
        Inherits ObjectModel.Collection(Of DevExpress.Utils.SimpleContextButton)
    End Class

    Public Class RepositoryItemButtonEdit
        Inherits RepositoryItemTextEdit

        Private _textEditStyle As TextEditStyles

        Public Event ButtonClick As EventHandler(Of ButtonPressedEventArgs)
        Public Event ButtonPressed As EventHandler(Of ButtonPressedEventArgs)
        Public Event ContextButtonClick As EventHandler(Of DevExpress.Utils.ContextItemClickEventArgs)

        Public Sub New()
            AddHandler Buttons.Changed, Sub(s, e) OnPropertiesChanged()
        End Sub

        Public ReadOnly Property Buttons As New EditorButtonCollection
        Public ReadOnly Property ContextButtons As New ContextButtonCollection

        Public Property TextEditStyle As TextEditStyles
            Get
                Return _textEditStyle
            End Get
            Set(value As TextEditStyles)
                _textEditStyle = value
                OnPropertiesChanged()
            End Set
        End Property

        Public Sub RaiseButtonPressed(sender As Object, e As ButtonPressedEventArgs)
            RaiseEvent ButtonPressed(sender, e)
        End Sub

        Public Sub RaiseButtonClick(sender As Object, e As ButtonPressedEventArgs)
            RaiseEvent ButtonClick(sender, e)
        End Sub

        Public Sub RaiseContextButtonClick(sender As Object, e As DevExpress.Utils.ContextItemClickEventArgs)
            RaiseEvent ContextButtonClick(sender, e)
        End Sub

        Protected Overrides Function CreateEditorInstance() As BaseEdit
            Return New ButtonEdit
        End Function
    End Class

    Public Class RepositoryItemPopupBase
        Inherits RepositoryItemButtonEdit

        Public Event Popup As EventHandler
        Public Event CloseUp As EventHandler(Of CloseUpEventArgs)
        Public Event QueryPopUp As CancelEventHandler

        Public Property PopupSizeable As Boolean = True

        Public Sub RaisePopup(sender As Object, e As EventArgs)
            RaiseEvent Popup(sender, e)
        End Sub

        Public Sub RaiseCloseUp(sender As Object, e As CloseUpEventArgs)
            RaiseEvent CloseUp(sender, e)
        End Sub

        Public Sub RaiseQueryPopUp(sender As Object, e As CancelEventArgs)
            RaiseEvent QueryPopUp(sender, e)
        End Sub
    End Class

    Public Class RepositoryItemComboBox
        Inherits RepositoryItemPopupBase

        Public Sub New()
            AddHandler Items.Changed, Sub(s, e) OnPropertiesChanged()
        End Sub

        Public ReadOnly Property Items As New ComboBoxItemCollection
        Public Property DropDownRows As Integer = 7

        Protected Overrides Function CreateEditorInstance() As BaseEdit
            Return New ComboBoxEdit
        End Function
    End Class

    Public Class RepositoryItemLookUpEdit
        Inherits RepositoryItemPopupBase

        Private _dataSource As Object
        Private _displayMember As String = ""
        Private _valueMember As String = ""

        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(value As Object)
                _dataSource = value
                OnPropertiesChanged()
            End Set
        End Property

        Public Property DisplayMember As String
            Get
                Return _displayMember
            End Get
            Set(value As String)
                _displayMember = If(value, "")
                OnPropertiesChanged()
            End Set
        End Property

        Public Property ValueMember As String
            Get
                Return _valueMember
            End Get
            Set(value As String)
                _valueMember = If(value, "")
                OnPropertiesChanged()
            End Set
        End Property

        Public ReadOnly Property Columns As New LookUpColumnInfoCollection

        ''' <summary>Rows of DataSource as they are now (DataTable rows as DataRowView).</summary>
        Friend Function GetRows() As List(Of Object)
            Dim rows As New List(Of Object)
            Dim src = _dataSource
            If TypeOf src Is IListSource Then src = DirectCast(src, IListSource).GetList()
            If TypeOf src Is IEnumerable Then
                For Each r In DirectCast(src, IEnumerable)
                    rows.Add(r)
                Next
            End If
            Return rows
        End Function

        Friend Function GetFieldValue(row As Object, member As String) As Object
            If row Is Nothing OrElse String.IsNullOrEmpty(member) Then Return row
            Dim p = TypeDescriptor.GetProperties(row).Find(member, True)
            Return If(p Is Nothing, Nothing, p.GetValue(row))
        End Function

        Friend Function GetKeyValue(row As Object) As Object
            Return GetFieldValue(row, _valueMember)
        End Function

        ''' <summary>DisplayMember of the row whose value member is editValue; NullText for Nothing.</summary>
        Public Overrides Function GetDisplayText(editValue As Object) As String
            Dim i = GetIndexByKeyValue(editValue)
            If i < 0 Then Return If(editValue Is Nothing, NullText, "")
            Return Convert.ToString(GetDisplayValue(GetRows()(i)))
        End Function

        Friend Function GetDisplayValue(row As Object) As Object
            Return GetFieldValue(row, If(_displayMember = "", _valueMember, _displayMember))
        End Function

        ''' <summary>Index of the row whose value member equals value, or -1.</summary>
        Friend Function GetIndexByKeyValue(value As Object) As Integer
            If value Is Nothing Then Return -1
            Dim rows = GetRows()
            For i = 0 To rows.Count - 1
                Dim k = GetKeyValue(rows(i))
                If Equals(k, value) OrElse (k IsNot Nothing AndAlso k.ToString() = value.ToString()) Then Return i
            Next
            Return -1
        End Function

        Protected Overrides Function CreateEditorInstance() As BaseEdit
            Return New LookUpEdit
        End Function
    End Class

    Public Class RepositoryItemPopupContainerEdit
        Inherits RepositoryItemPopupBase

        Public Event QueryResultValue As EventHandler(Of QueryResultValueEventArgs)

        Public Property PopupControl As PopupContainerControl
        Public Property FocusPopupControl As Boolean

        Public Sub RaiseQueryResultValue(sender As Object, e As QueryResultValueEventArgs)
            RaiseEvent QueryResultValue(sender, e)
        End Sub

        Protected Overrides Function CreateEditorInstance() As BaseEdit
            Return New PopupContainerEdit
        End Function
    End Class

    Public Class RepositoryItemCheckedComboBoxEdit
        Inherits RepositoryItemPopupContainerEdit

        Public Sub New()
            AddHandler Items.ListChanged, Sub(s, e) OnPropertiesChanged()
            AddHandler Items.ItemCheckStateChanged, Sub(i) OnPropertiesChanged()
        End Sub

        Public ReadOnly Property Items As New CheckedListBoxItemCollection

        Protected Overrides Function CreateEditorInstance() As BaseEdit
            Return New CheckedComboBoxEdit
        End Function
    End Class

    ''' <summary>
    ''' No CreateEditorInstance override here, so CreateEditor on this item gives a plain ButtonEdit
    ''' in this stub, unlike DevExpress, which creates a TimeEdit.
    ''' </summary>
    Public Class RepositoryItemTimeEdit
        Inherits RepositoryItemButtonEdit
    End Class

    Public Class RepositoryItemDateEdit
        Inherits RepositoryItemPopupBase

        Public ReadOnly Property CalendarTimeProperties As New RepositoryItemTimeEdit
        Public Property CalendarView As CalendarView
        Public Property VistaDisplayMode As DevExpress.Utils.DefaultBoolean = DevExpress.Utils.DefaultBoolean.Default

        Protected Overrides Function CreateEditorInstance() As BaseEdit
            Return New DateEdit
        End Function
    End Class

    Public Class RepositoryItemMemoEdit
        Inherits RepositoryItemTextEdit

        Private _scrollBars As ScrollBars = ScrollBars.Vertical

        Public Property ScrollBars As ScrollBars
            Get
                Return _scrollBars
            End Get
            Set(value As ScrollBars)
                _scrollBars = value
                OnPropertiesChanged()
            End Set
        End Property

        Protected Overrides Function CreateEditorInstance() As BaseEdit
            Return New MemoEdit
        End Function
    End Class

    Public Class CheckBoxOptions
        Public Property Style As CheckBoxStyle
        Public Property SvgColorChecked As Color
        Public Property SvgColorUnchecked As Color
    End Class

    Public Class RepositoryItemCheckEdit
        Inherits RepositoryItem

        Private _caption As String = "Check"

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = value
                OnPropertiesChanged()
            End Set
        End Property

        Public ReadOnly Property CheckBoxOptions As New CheckBoxOptions
        Public Property NullStyle As StyleIndeterminate
        Public Property AutoWidth As Boolean

        Protected Overrides Function CreateEditorInstance() As BaseEdit
            Return New CheckEdit
        End Function
    End Class

    Public Class PictureEditCaption
        Public Property Alignment As ContentAlignment
        Public ReadOnly Property Appearance As New DevExpress.Utils.AppearanceObject
        Public Property ContentPadding As Padding
    End Class

    Public Class RepositoryItemPictureEdit
        Inherits RepositoryItem

        Private _sizeMode As PictureSizeMode

        Public Property SizeMode As PictureSizeMode
            Get
                Return _sizeMode
            End Get
            Set(value As PictureSizeMode)
                _sizeMode = value
                OnPropertiesChanged()
            End Set
        End Property

        Public Property PictureAlignment As ContentAlignment = ContentAlignment.MiddleCenter
        Public Property ShowCameraMenuItem As CameraMenuItemVisibility
        Public Property Padding As Padding
        Public Property BorderStyle As BorderStyles
        Public ReadOnly Property Caption As New PictureEditCaption

        Protected Overrides Function CreateEditorInstance() As BaseEdit
            Return New PictureEdit
        End Function
    End Class

    Public Class RepositoryItemProgressBar
        Inherits RepositoryItem

        Private _minimum As Integer
        Private _maximum As Integer = 100

        Public Property Minimum As Integer
            Get
                Return _minimum
            End Get
            Set(value As Integer)
                _minimum = value
                OnPropertiesChanged()
            End Set
        End Property

        Public Property Maximum As Integer
            Get
                Return _maximum
            End Get
            Set(value As Integer)
                _maximum = value
                OnPropertiesChanged()
            End Set
        End Property

        Protected Overrides Function CreateEditorInstance() As BaseEdit
            Return New ProgressBarControl
        End Function
    End Class

    Public Class TrackBarLabel
        Public Property Label As String
        Public Property Value As Integer
    End Class

    Public Class TrackBarLabelCollection
        Inherits ObjectModel.Collection(Of TrackBarLabel)

        Public Sub AddRange(labels As TrackBarLabel())
            For Each l In labels
                Add(l)
            Next
        End Sub
    End Class

    Public Class RepositoryItemTrackBar
        Inherits RepositoryItem

        Private _minimum As Integer
        Private _maximum As Integer = 10

        Public Property Minimum As Integer
            Get
                Return _minimum
            End Get
            Set(value As Integer)
                _minimum = value
                OnPropertiesChanged()
            End Set
        End Property

        Public Property Maximum As Integer
            Get
                Return _maximum
            End Get
            Set(value As Integer)
                _maximum = value
                OnPropertiesChanged()
            End Set
        End Property

        Public Property ShowLabels As Boolean
        Public Property AllowMouseWheel As Boolean = True
        Public ReadOnly Property Labels As New TrackBarLabelCollection
        Public ReadOnly Property LabelAppearance As New DevExpress.Utils.AppearanceObject

        Protected Overrides Function CreateEditorInstance() As BaseEdit
            Return New TrackBarControl
        End Function
    End Class

    Public Class RepositoryItemCollection
        Inherits ObjectModel.Collection(Of RepositoryItem)

        Public Shadows Function Add(item As RepositoryItem) As Integer
            MyBase.Add(item)
            Return Count - 1
        End Function

        Public Sub AddRange(items As RepositoryItem())
            For Each it In items
                MyBase.Add(it)
            Next
        End Sub
    End Class

End Namespace
