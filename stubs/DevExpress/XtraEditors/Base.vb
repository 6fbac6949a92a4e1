' Stand-in for the base classes of DevExpress.XtraEditors: XtraForm, XtraUserControl and BaseEdit,
' the editor base that keeps EditValue and raises the value events through its Properties.
Imports System.ComponentModel
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraEditors

    ''' <summary>
    ''' Imitates the DevExpress editor bases. BaseEdit keeps EditValue and raises EditValueChanging
    ''' and EditValueChanged through its Properties item, with itself as sender. Subclasses show the
    ''' value by filling a hosted WinForms control in UpdateDisplayCore while Syncing is set.
    ''' IStyleController is empty here, unlike the library's interface, which carries the shared
    ''' appearance, border and look-and-feel settings.
    ''' </summary>
    Public Interface IStyleController
    End Interface

    Public Enum Alignment
        [Default]
        Near
        Center
        Far
    End Enum

    Public Enum CheckMode
        Multiple
        [Single]
    End Enum

    Public Enum HighlightStyle
        [Default]
        Standard
        Skinned
    End Enum

    Public Enum HotTrackSelectMode
        SelectItemOnHotTrack
        SelectItemOnHotTrackEx
        SelectItemOnClick
    End Enum

    Public Enum ImageAlignToText
        None
        LeftTop
        LeftCenter
        LeftBottom
        RightTop
        RightCenter
        RightBottom
        TopLeft
        TopCenter
        TopRight
        BottomLeft
        BottomCenter
        BottomRight
    End Enum

    Public Enum LabelAutoSizeMode
        [Default]
        None
        Horizontal
        Vertical
    End Enum

    Public Class FormIconOptions
        Private ReadOnly _form As Form

        Friend Sub New(form As Form)
            _form = form
        End Sub

        Public Property Icon As Icon
            Get
                Return _form.Icon
            End Get
            Set(value As Icon)
                _form.Icon = value
            End Set
        End Property
    End Class

    Public Class XtraForm
        Inherits Form

        Public Sub New()
            IconOptions = New FormIconOptions(Me)
        End Sub

        Public ReadOnly Property LookAndFeel As New DevExpress.LookAndFeel.UserLookAndFeel
        Public ReadOnly Property IconOptions As FormIconOptions
    End Class

    Public Class XtraUserControl
        Inherits UserControl

        Public ReadOnly Property Appearance As New DevExpress.Utils.AppearanceObject
        Public ReadOnly Property LookAndFeel As New DevExpress.LookAndFeel.UserLookAndFeel
    End Class

    Public Class BaseStyleControl
        Inherits Control

        ''' <summary>Takes a transparent BackColor, as the designers give it.</summary>
        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        End Sub

        ''' <summary>
        ''' StyleController and ToolTip are only stored in this stub. No appearance is taken from
        ''' the controller and no tooltip appears on hover, unlike DevExpress controls, which apply
        ''' both.
        ''' </summary>
        Public Property StyleController As IStyleController
        Public Property ToolTip As String
    End Class

    ''' <summary>
    ''' Editor base. EditValue is the value; its events live on Properties (a RepositoryItem) and are
    ''' raised with the editor as sender, not while Properties or the editor is initialising.
    ''' Subclasses host a WinForms control and call SetEditValue on user input.
    ''' </summary>
    Public Class BaseEdit
        Inherits BaseStyleControl
        Implements ISupportInitialize

        Private _properties As RepositoryItem
        Private _editValue As Object
        Private _initCount As Integer
        Private _errorText As String
        Private _errorProvider As ErrorProvider
        ''' <summary>Set while the editor writes its value into the hosted control.</summary>
        Protected Syncing As Boolean

        Public Event CustomDisplayText As EventHandler(Of CustomDisplayTextEventArgs)

        Public Sub New()
            SetProperties(CreateProperties())
        End Sub

        Protected Overridable Function CreateProperties() As RepositoryItem
            Return New RepositoryItem
        End Function

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property Properties As RepositoryItem
            Get
                Return _properties
            End Get
        End Property

        ''' <summary>Makes item the editor's Properties (used by RepositoryItem.CreateEditor).</summary>
        Friend Sub SetProperties(item As RepositoryItem)
            If _properties IsNot Nothing Then RemoveHandler _properties.PropertiesChanged, AddressOf Properties_Changed
            _properties = item
            AddHandler item.PropertiesChanged, AddressOf Properties_Changed
            ApplyProperties()
        End Sub

        Private Sub Properties_Changed(sender As Object, e As EventArgs)
            ApplyProperties()
        End Sub

        ''' <summary>Pushes the settings of Properties to the hosted control (may run before the subclass is built).</summary>
        Protected Overridable Sub ApplyProperties()
            UpdateDisplay()
        End Sub

        ''' <summary>Shows EditValue in the hosted control; runs with Syncing set.</summary>
        Protected Overridable Sub UpdateDisplayCore()
        End Sub

        Protected Sub UpdateDisplay()
            Dim was = Syncing
            Syncing = True
            Try
                UpdateDisplayCore()
            Finally
                Syncing = was
            End Try
        End Sub

        ''' <summary>
        ''' MenuManager is only stored here, whereas the library uses it to show the editor's
        ''' context menus.
        ''' </summary>
        Public Property MenuManager As Object

        ''' <summary>Non-empty text shows an error icon with this hint beside the editor.</summary>
        Public Property ErrorText As String
            Get
                Return _errorText
            End Get
            Set(value As String)
                _errorText = value
                If _errorProvider Is Nothing AndAlso Not String.IsNullOrEmpty(value) Then _errorProvider = New ErrorProvider
                If _errorProvider IsNot Nothing Then _errorProvider.SetError(Me, value)
            End Set
        End Property

        Protected ReadOnly Property IsLoading As Boolean
            Get
                Return _initCount > 0 OrElse _properties Is Nothing OrElse _properties.IsLoading
            End Get
        End Property

        Public Property EditValue As Object
            Get
                Return _editValue
            End Get
            Set(value As Object)
                SetEditValue(value)
            End Set
        End Property

        ''' <summary>Raises EditValueChanging (which may veto) then EditValueChanged, both with the old and new value; False if vetoed.</summary>
        Protected Function SetEditValue(value As Object) As Boolean
            If Equals(_editValue, value) Then
                UpdateDisplay()
                Return True
            End If
            Dim old = _editValue
            If Not IsLoading Then
                Dim e As New ChangingEventArgs(old, value)
                _properties.RaiseEditValueChanging(Me, e)
                If e.Cancel Then
                    UpdateDisplay()
                    Return False
                End If
                value = e.NewValue
            End If
            _editValue = value
            UpdateDisplay()
            If Not IsLoading Then
                OnEditValueChanged(old)
                _properties.RaiseEditValueChanged(Me, New ChangingEventArgs(old, value))
            End If
            Return True
        End Function

        ''' <summary>Hook for the editor's own change events, raised before EditValueChanged.</summary>
        Protected Overridable Sub OnEditValueChanged(oldValue As Object)
        End Sub

        Public Custom Event EditValueChanged As EventHandler
            AddHandler(value As EventHandler)
                AddHandler _properties.EditValueChanged, value
            End AddHandler
            RemoveHandler(value As EventHandler)
                RemoveHandler _properties.EditValueChanged, value
            End RemoveHandler
            RaiseEvent(sender As Object, e As EventArgs)
                _properties.RaiseEditValueChanged(sender, e)
            End RaiseEvent
        End Event

        Public Custom Event EditValueChanging As EventHandler(Of ChangingEventArgs)
            AddHandler(value As EventHandler(Of ChangingEventArgs))
                AddHandler _properties.EditValueChanging, value
            End AddHandler
            RemoveHandler(value As EventHandler(Of ChangingEventArgs))
                RemoveHandler _properties.EditValueChanging, value
            End RemoveHandler
            RaiseEvent(sender As Object, e As ChangingEventArgs)
                _properties.RaiseEditValueChanging(sender, e)
            End RaiseEvent
        End Event

        ''' <summary>Text shown for value, after CustomDisplayText.</summary>
        Protected Function GetDisplayText(value As Object) As String
            Dim e As New CustomDisplayTextEventArgs(value, FormatValue(value))
            RaiseEvent CustomDisplayText(Me, e)
            Return If(e.DisplayText, "")
        End Function

        Protected Overridable Function FormatValue(value As Object) As String
            Return If(value Is Nothing, "", value.ToString())
        End Function

        Public Overrides Property Text As String
            Get
                Return If(_properties Is Nothing, MyBase.Text, GetDisplayText(_editValue))
            End Get
            Set(value As String)
                If _properties Is Nothing Then MyBase.Text = value Else EditValue = value
            End Set
        End Property

        Protected Overrides Sub OnClick(e As EventArgs)
            MyBase.OnClick(e)
            _properties.RaiseClick(Me, e)
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            If Controls.Count > 0 AndAlso Controls(0).CanFocus Then Controls(0).Focus()
        End Sub

        ''' <summary>Forwards the input events of a hosted control as the editor's own.</summary>
        Protected Sub HookInner(c As Control)
            AddHandler c.Click, Sub(s, e) OnClick(e)
            AddHandler c.DoubleClick, Sub(s, e) OnDoubleClick(e)
            AddHandler c.KeyDown, Sub(s, e) OnKeyDown(e)
            AddHandler c.KeyUp, Sub(s, e) OnKeyUp(e)
            AddHandler c.KeyPress, Sub(s, e) OnKeyPress(e)
            AddHandler c.MouseEnter, Sub(s, e) OnMouseEnter(e)
            AddHandler c.MouseLeave, Sub(s, e) OnMouseLeave(e)
            AddHandler c.MouseHover, Sub(s, e) OnMouseHover(e)
            AddHandler c.MouseDown, Sub(s, e) OnMouseDown(Translate(c, e))
            AddHandler c.MouseUp, Sub(s, e) OnMouseUp(Translate(c, e))
            AddHandler c.MouseMove, Sub(s, e) OnMouseMove(Translate(c, e))
        End Sub

        Private Function Translate(c As Control, e As MouseEventArgs) As MouseEventArgs
            Dim p = PointToClient(c.PointToScreen(e.Location))
            Return New DevExpress.Utils.DXMouseEventArgs(e.Button, e.Clicks, p.X, p.Y, e.Delta)
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initCount += 1
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If _initCount > 0 Then _initCount -= 1
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso _properties IsNot Nothing Then RemoveHandler _properties.PropertiesChanged, AddressOf Properties_Changed
            If disposing AndAlso _errorProvider IsNot Nothing Then _errorProvider.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
