' Stand-in for DevExpress.XtraBars.Navigation (AccordionControl) of the DevExpress WinForms suite:
' the menu is a scrolling panel with one flat button per element on show.
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Namespace DevExpress.XtraBars.Navigation

    Public Enum ElementStyle
        Group
        Item
    End Enum

    Public Enum AccordionControlViewType
        Standard
        HamburgerMenu
    End Enum

    Public Enum AccordionControlResizeMode
        None
        InnerResizeZone
        OuterResizeZone
    End Enum

    Public Enum ScrollBarMode
        [Default]
        Hidden
        Touch
        Fluent
        Auto
    End Enum

    Public Enum AccordionControlState
        Normal
        Minimized
    End Enum

    Public Enum HeaderElementType
        Text
        Image
        HeaderControl
        ContextButtons
    End Enum

    Public Enum HeaderElementAlignment
        Left
        Right
    End Enum

    ''' <summary>
    ''' Menu of elements: one button per visible element whose groups are expanded, indented by
    ''' level, and an element's content container under it while it is expanded. A click raises the
    ''' element's Click; a group, or an item with a content container, also opens or closes. In the
    ''' hamburger view a top button switches between the normal and the minimized state, in which
    ''' only that button shows.
    ''' </summary>
    Public Class AccordionControl
        Inherits ScrollableControl
        Implements ISupportInitialize

        Private Const RowHeight As Integer = 32
        Private _updating As Integer
        Private _viewType As AccordionControlViewType
        Private ReadOnly _buttons As New Dictionary(Of AccordionControlElement, Button)
        Private ReadOnly _hamburger As New Button With {.Text = "=", .FlatStyle = FlatStyle.Flat, .TextAlign = ContentAlignment.MiddleLeft}

        Public Sub New()
            AutoScroll = True
            Elements = New AccordionControlElementCollection(Me, Nothing)
            OptionsMinimizing = New AccordionOptionsMinimizing(Me)
            AddHandler _hamburger.Click, Sub() OptionsMinimizing.State = If(OptionsMinimizing.State = AccordionControlState.Normal, AccordionControlState.Minimized, AccordionControlState.Normal)
            Controls.Add(_hamburger)
        End Sub

        Public ReadOnly Property Elements As AccordionControlElementCollection
        Public ReadOnly Property LookAndFeel As New DevExpress.LookAndFeel.UserLookAndFeel
        Public ReadOnly Property OptionsMinimizing As AccordionOptionsMinimizing
        ''' <summary>
        ''' ResizeMode, ScrollBarMode and StyleController are only stored and nothing here reads
        ''' them, unlike DevExpress, where they change resizing, the scroll bar and the look.
        ''' </summary>
        Public Property ResizeMode As AccordionControlResizeMode
        Public Property ScrollBarMode As ScrollBarMode
        Public Property StyleController As DevExpress.XtraEditors.IStyleController

        Public Property ViewType As AccordionControlViewType
            Get
                Return _viewType
            End Get
            Set(value As AccordionControlViewType)
                _viewType = value
                Rebuild()
            End Set
        End Property

        Public Event StateChanged As EventHandler

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _updating += 1
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _updating -= 1
            Rebuild()
        End Sub

        Friend Sub OnStateChanged()
            Rebuild()
            RaiseEvent StateChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnSizeChanged(e As EventArgs)
            MyBase.OnSizeChanged(e)
            Rebuild()
        End Sub

        Friend Sub Rebuild()
            If _updating > 0 OrElse IsDisposed Then Return
            SuspendLayout()
            For Each c In Controls.OfType(Of AccordionContentContainer)()
                c.Visible = False
            Next
            Dim y = AutoScrollPosition.Y
            _hamburger.Visible = _viewType = AccordionControlViewType.HamburgerMenu
            If _hamburger.Visible Then
                _hamburger.SetBounds(0, y, ClientSize.Width, RowHeight)
                y += RowHeight
            End If
            Dim shown As New HashSet(Of AccordionControlElement)
            ' When minimized, only the hamburger button shows, unlike DevExpress, where a
            ' minimized hamburger menu keeps a narrow strip of element images.
            If OptionsMinimizing.State = AccordionControlState.Normal Then AddRows(Elements, 0, True, y, shown)
            For Each pair In _buttons
                pair.Value.Visible = shown.Contains(pair.Key)
            Next
            ResumeLayout()
        End Sub

        Private Sub AddRows(elements As AccordionControlElementCollection, level As Integer, enabled As Boolean, ByRef y As Integer, shown As HashSet(Of AccordionControlElement))
            Dim left = level * 16, width = Math.Max(0, ClientSize.Width - left)
            For Each element In elements.Where(Function(e) e.Visible)
                Dim button As Button = Nothing
                If Not _buttons.TryGetValue(element, button) Then
                    button = New Button With {.FlatStyle = FlatStyle.Flat, .TextAlign = ContentAlignment.MiddleLeft, .Tag = element}
                    button.FlatAppearance.BorderSize = 0
                    AddHandler button.Click, AddressOf ElementClick
                    _buttons(element) = button
                    Controls.Add(button)
                End If
                Dim isGroup = element.Style = ElementStyle.Group
                ' Groups get a "+ " or "- " text prefix in place of the DevExpress expand glyph,
                ' and no element shows an image, because ImageOptions is never read.
                button.Text = If(isGroup, If(element.Expanded, "- ", "+ "), "") & element.Text
                button.Enabled = enabled AndAlso element.Enabled
                button.SetBounds(left, y, width, RowHeight)
                shown.Add(element)
                y += RowHeight
                Dim content = element.ContentContainer
                If content IsNot Nothing AndAlso element.Expanded Then
                    If content.Parent IsNot Me Then Controls.Add(content)
                    content.SetBounds(left, y, width, content.Height)
                    content.Visible = True
                    y += content.Height
                End If
                If isGroup AndAlso element.Expanded Then AddRows(element.Elements, level + 1, button.Enabled, y, shown)
            Next
        End Sub

        Private Sub ElementClick(sender As Object, e As EventArgs)
            Dim element = CType(CType(sender, Button).Tag, AccordionControlElement)
            element.OnClick()
            If element.Style = ElementStyle.Group OrElse element.ContentContainer IsNot Nothing Then element.Expanded = Not element.Expanded
        End Sub
    End Class

    Public Class AccordionOptionsMinimizing
        Private ReadOnly _owner As AccordionControl
        Private _state As AccordionControlState

        Friend Sub New(owner As AccordionControl)
            _owner = owner
        End Sub

        Public Property State As AccordionControlState
            Get
                Return _state
            End Get
            Set(value As AccordionControlState)
                If _state = value Then Return
                _state = value
                _owner.OnStateChanged()
            End Set
        End Property
    End Class

    ''' <summary>Elements of the control or of a group; any change redraws the menu.</summary>
    Public Class AccordionControlElementCollection
        Inherits Collection(Of AccordionControlElement)

        Private ReadOnly _control As AccordionControl
        Private ReadOnly _element As AccordionControlElement

        Friend Sub New(control As AccordionControl, element As AccordionControlElement)
            _control = control
            _element = element
        End Sub

        Friend ReadOnly Property Control As AccordionControl
            Get
                Return If(_control, _element.Control)
            End Get
        End Property

        Public Sub AddRange(elements As AccordionControlElement())
            For Each e In elements
                Add(e)
            Next
        End Sub

        ''' <summary>
        ''' Only insertion rebuilds the menu here; removing, clearing or replacing elements leaves
        ''' the old rows until the next rebuild, unlike DevExpress, where the control updates for
        ''' any change.
        ''' </summary>
        Protected Overrides Sub InsertItem(index As Integer, item As AccordionControlElement)
            item.Owner = Me
            MyBase.InsertItem(index, item)
            Control?.Rebuild()
        End Sub
    End Class

    Public Class AccordionControlElement
        Inherits Component

        Private _text As String
        Private _enabled As Boolean = True
        Private _visible As Boolean = True
        Private _expanded As Boolean
        Private _style As ElementStyle
        Private _content As AccordionContentContainer
        Friend Owner As AccordionControlElementCollection

        Public Sub New()
            Elements = New AccordionControlElementCollection(Nothing, Me)
        End Sub

        Public Property Name As String
        Public ReadOnly Property Elements As AccordionControlElementCollection
        ''' <summary>
        ''' HeaderTemplate, SuperTip and Appearance are only stored, so the element's button shows
        ''' no tooltip and keeps its own colours, unlike DevExpress, which applies them.
        ''' </summary>
        Public ReadOnly Property HeaderTemplate As New HeaderElementInfoCollection
        Public Property SuperTip As DevExpress.Utils.SuperToolTip
        Public ReadOnly Property Appearance As New AccordionElementStateAppearances
        Public ReadOnly Property ImageOptions As New AccordionElementImageOptions

        Public Event Click As EventHandler

        Friend ReadOnly Property Control As AccordionControl
            Get
                Return Owner?.Control
            End Get
        End Property

        Friend Sub OnClick()
            RaiseEvent Click(Me, EventArgs.Empty)
        End Sub

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = value
                Control?.Rebuild()
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value
                Control?.Rebuild()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                Control?.Rebuild()
            End Set
        End Property

        Public Property Expanded As Boolean
            Get
                Return _expanded
            End Get
            Set(value As Boolean)
                _expanded = value
                Control?.Rebuild()
            End Set
        End Property

        Public Property Style As ElementStyle
            Get
                Return _style
            End Get
            Set(value As ElementStyle)
                _style = value
                Control?.Rebuild()
            End Set
        End Property

        Public Property ContentContainer As AccordionContentContainer
            Get
                Return _content
            End Get
            Set(value As AccordionContentContainer)
                _content = value
                Control?.Rebuild()
            End Set
        End Property
    End Class

    Public Class AccordionElementStateAppearances
        Public ReadOnly Property [Default] As New DevExpress.Utils.AppearanceObject
        Public ReadOnly Property Normal As New DevExpress.Utils.AppearanceObject
        Public ReadOnly Property Disabled As New DevExpress.Utils.AppearanceObject
    End Class

    Public Class AccordionElementImageOptions
        Public Property SvgImage As DevExpress.Utils.Svg.SvgImage
        Public Property SvgImageColorizationMode As DevExpress.Utils.SvgImageColorizationMode
        Public Property AllowGlyphSkinning As DevExpress.Utils.DefaultBoolean
    End Class

    Public Class AccordionContentContainer
        Inherits ScrollableControl
    End Class

    Public Class HeaderElementInfo
        Public Sub New()
        End Sub

        Public Sub New(type As HeaderElementType)
            Me.New(type, HeaderElementAlignment.Left)
        End Sub

        Public Sub New(type As HeaderElementType, alignment As HeaderElementAlignment)
            Me.Type = type
            Me.Alignment = alignment
        End Sub

        Public Property Type As HeaderElementType
        Public Property Alignment As HeaderElementAlignment
    End Class

    Public Class HeaderElementInfoCollection
        Inherits Collection(Of HeaderElementInfo)

        Public Sub AddRange(items As HeaderElementInfo())
            For Each i In items
                Add(i)
            Next
        End Sub
    End Class

End Namespace
