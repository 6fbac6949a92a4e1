' Stand-in for DevExpress.Utils (appearance holders, tool tips, image collections) and
' DevExpress.Utils.Svg / .Behaviors of the DevExpress WinForms suite.
Imports System.ComponentModel

Namespace DevExpress.Utils

    Public Enum DefaultBoolean
        [True]
        [False]
        [Default]
    End Enum

    Public Enum HorzAlignment
        [Default]
        Near
        Center
        Far
    End Enum

    Public Enum VertAlignment
        [Default]
        Top
        Center
        Bottom
    End Enum

    Public Enum WordWrap
        [Default]
        Wrap
        NoWrap
    End Enum

    Public Enum Locations
        [Default]
        Left
        Top
        Right
        Bottom
    End Enum

    Public Enum FormatType
        None
        Numeric
        DateTime
        [Custom]
    End Enum

    Public Enum ToolTipAnchor
        [Default]
        [Object]
        Cursor
    End Enum

    Public Enum SvgImageColorizationMode
        [Default]
        None
        Full
        CommonPalette
        Colorize
    End Enum

    Public Enum GroupStyle
        [Default]
        Light
        Title
        Card
        Inherited
    End Enum

    Public Enum GroupElementLocation
        [Default]
        BeforeText
        AfterText
    End Enum

    Public Enum ContextItemPanel
        Center
        Top
        Bottom
        Left
        Right
    End Enum

    Public Enum ContextItemPosition
        [Default]
        Near
        Center
        Far
    End Enum

    Public Class AppearanceOptions
        Public Property UseFont As Boolean
        Public Property UseForeColor As Boolean
        Public Property UseBackColor As Boolean
        Public Property UseBorderColor As Boolean
        Public Property UseTextOptions As Boolean
        Public Property UseImage As Boolean
    End Class

    Public Class TextOptions
        Public Property HAlignment As HorzAlignment
        Public Property VAlignment As VertAlignment
        Public Property WordWrap As WordWrap
    End Class

    Public Class AppearanceObject
        Private _font As Font = Control.DefaultFont
        Private ReadOnly _options As AppearanceOptions = CreateOptions()

        Public Property Font As Font
            Get
                Return _font
            End Get
            Set(value As Font)
                ' Assigning Font here leaves Options.UseFont as it was, and the colour properties
                ' likewise leave their Use flags alone, unlike DevExpress, where assigning an
                ' appearance's Font or colours also turns on the matching Use flag.
                _font = If(value, Control.DefaultFont)
            End Set
        End Property
        Public Property ForeColor As Color
        Public Property BackColor As Color
        Public Property BackColor2 As Color
        Public Property BorderColor As Color
        Public ReadOnly Property TextOptions As New TextOptions

        Public ReadOnly Property Options As AppearanceOptions
            Get
                Return _options
            End Get
        End Property

        Protected Overridable Function CreateOptions() As AppearanceOptions
            Return New AppearanceOptions
        End Function
    End Class

    Public Class SerializableAppearanceObject
        Inherits AppearanceObject
    End Class

    Public Class FormatInfo
        Public Property FormatType As FormatType
        Public Property FormatString As String = ""
    End Class

    Public Class KeyShortcut
        Public Sub New()
            Me.New(Keys.None)
        End Sub
        Public Sub New(key As Keys)
            Me.Key = key
        End Sub
        Public ReadOnly Property Key As Keys
    End Class

    Public Class ToolTipItem
        Public Property Text As String
        Public Property AllowHtmlText As DefaultBoolean = DefaultBoolean.Default
    End Class

    Public Class ToolTipItemCollection
        Inherits List(Of ToolTipItem)
        Public Shadows Function Add(item As ToolTipItem) As ToolTipItem
            MyBase.Add(item)
            Return item
        End Function
    End Class

    Public Class SuperToolTip
        Public ReadOnly Property Items As New ToolTipItemCollection
    End Class

    Public Class ToolTipControllerShowEventArgs
        Inherits EventArgs
        Public Property SelectedControl As Control
        Public Property ToolTip As String
    End Class

    ''' <summary>
    ''' Shows hints on the control under the given screen point, drawn over it below and right of
    ''' the pointer (kept inside the control), so that they take no clicks: a click goes to the
    ''' control under the pointer. A hint hides after the suite's default AutoPopDelay (5 s), and when
    ''' the pointer leaves that control or a mouse button is pressed on it.
    ''' </summary>
    Public Class ToolTipController
        Inherits Component

        Private ReadOnly _timer As New Timer With {.Interval = 5000}
        Private _shownOn As Control
        Private _hint As Rectangle
        Private _text As String

        Public Event BeforeShow As EventHandler(Of ToolTipControllerShowEventArgs)

        Public Sub New()
            AddHandler _timer.Tick, AddressOf HideOnEvent
        End Sub

        Public Sub ShowHint(text As String, location As Point)
            Dim target = If(ControlAt(location), Form.ActiveForm)
            If target Is Nothing Then Return
            Dim e As New ToolTipControllerShowEventArgs With {.SelectedControl = target, .ToolTip = text}
            RaiseEvent BeforeShow(Me, e)
            HideHint()
            _shownOn = target
            _text = e.ToolTip
            AddHandler target.Paint, AddressOf DrawHint
            AddHandler target.MouseLeave, AddressOf HideOnEvent
            AddHandler target.MouseDown, AddressOf HideOnMouseDown
            Dim p = target.PointToClient(location)
            Dim size = TextRenderer.MeasureText(_text, target.Font) + New Size(7, 5)
            _hint = New Rectangle(Math.Max(0, Math.Min(p.X + 12, target.ClientSize.Width - size.Width)),
                                  Math.Max(0, Math.Min(p.Y + 16, target.ClientSize.Height - size.Height)), size.Width, size.Height)
            target.Invalidate(_hint)
            _timer.Start()
        End Sub

        Public Sub HideHint()
            _timer.Stop()
            If _shownOn IsNot Nothing Then
                RemoveHandler _shownOn.Paint, AddressOf DrawHint
                RemoveHandler _shownOn.MouseLeave, AddressOf HideOnEvent
                RemoveHandler _shownOn.MouseDown, AddressOf HideOnMouseDown
                If Not _shownOn.IsDisposed Then _shownOn.Invalidate(_hint)
            End If
            _shownOn = Nothing
        End Sub

        Private Sub DrawHint(sender As Object, e As PaintEventArgs)
            e.Graphics.FillRectangle(SystemBrushes.Info, _hint)
            e.Graphics.DrawRectangle(SystemPens.InfoText, _hint.X, _hint.Y, _hint.Width - 1, _hint.Height - 1)
            TextRenderer.DrawText(e.Graphics, _text, DirectCast(sender, Control).Font, _hint, SystemColors.InfoText,
                                  TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End Sub

        Private Sub HideOnEvent(sender As Object, e As EventArgs)
            HideHint()
        End Sub

        Private Sub HideOnMouseDown(sender As Object, e As MouseEventArgs)
            HideHint()
        End Sub

        Private Shared Function ControlAt(location As Point) As Control
            For Each f As Form In Application.OpenForms
                If f.Visible AndAlso f.Bounds.Contains(location) Then
                    Dim c As Control = f
                    Dim child = c.GetChildAtPoint(c.PointToClient(location))
                    While child IsNot Nothing
                        c = child
                        child = c.GetChildAtPoint(c.PointToClient(location))
                    End While
                    Return c
                End If
            Next
            Return Nothing
        End Function

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then _timer.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>Named SVG images; entries added by URI (built-in DevExpress images) hold an empty image.</summary>
    Public Class SvgImageCollection
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly _names As New List(Of String)
        Private ReadOnly _images As New List(Of Svg.SvgImage)

        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Property ImageSize As Size

        Public Sub Add(name As String, image As Svg.SvgImage)
            _names.Add(name)
            _images.Add(image)
        End Sub

        Public Sub Add(name As String, uri As String)
            Add(name, New Svg.SvgImage With {.Uri = uri})
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As Svg.SvgImage
            Get
                Return _images(index)
            End Get
        End Property

        Default Public ReadOnly Property Item(name As String) As Svg.SvgImage
            Get
                Dim i = _names.IndexOf(name)
                Return If(i < 0, Nothing, _images(i))
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>Serialized image list of an ImageCollection (kept as raw bytes).</summary>
    Public Class ImageCollectionStreamer
        Public Sub New()
        End Sub
        Public Sub New(stream As IO.Stream)
            Using ms As New IO.MemoryStream
                stream.CopyTo(ms)
                Data = ms.ToArray()
            End Using
        End Sub
        Public ReadOnly Property Data As Byte()
    End Class

    Public Class ImageCollectionImages
        Private ReadOnly _keys As New Dictionary(Of Integer, String)
        Public Sub SetKeyName(index As Integer, name As String)
            _keys(index) = name
        End Sub
    End Class

    Public Class ImageCollection
        Inherits Component
        Implements ISupportInitialize

        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        ''' <summary>
        ''' The value is only stored and never read back into images, whereas a DevExpress
        ''' ImageCollection loads the images in the assigned stream into its Images list.
        ''' </summary>
        Public Property ImageStream As Object
        Public ReadOnly Property Images As New ImageCollectionImages

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class ImageCollectionImageOptions
        Public Property SvgImage As Svg.SvgImage
        Public Property SvgImageSize As Size
    End Class

    Public Class ContextItemAlignmentOptions
        Public Property Panel As ContextItemPanel
        Public Property Position As ContextItemPosition
    End Class

    Public Class ContextItemImageOptions
        Public Property UseDefaultImage As Boolean
    End Class

    Public Class ContextItemImageOptionsCollection
        Public ReadOnly Property ItemNormal As New ContextItemImageOptions
    End Class

    Public Class SimpleContextButton
        Public ReadOnly Property AlignmentOptions As New ContextItemAlignmentOptions
        Public Property Id As Guid
        Public ReadOnly Property ImageOptionsCollection As New ContextItemImageOptionsCollection
        Public Property Name As String
    End Class

    Public Class ContextItemClickEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>Mouse event whose Handled flag stops the control's own processing of the click.</summary>
    Public Class DXMouseEventArgs
        Inherits MouseEventArgs
        Public Sub New(button As MouseButtons, clicks As Integer, x As Integer, y As Integer, delta As Integer)
            MyBase.New(button, clicks, x, y, delta)
        End Sub
        Public Property Handled As Boolean
    End Class

End Namespace

Namespace DevExpress.Utils.Svg

    ''' <summary>An SVG document kept as bytes (drawing SVG is appearance only here).</summary>
    Public Class SvgImage
        Public Sub New()
        End Sub

        Public Sub New(stream As IO.Stream)
            Using ms As New IO.MemoryStream
                stream.CopyTo(ms)
                Data = ms.ToArray()
            End Using
        End Sub

        Public Property Data As Byte()
        Friend Property Uri As String

        Public Shared Widening Operator CType(data As Byte()) As SvgImage
            If data Is Nothing Then Return Nothing
            Return New SvgImage With {.Data = data}
        End Operator
    End Class

End Namespace

Namespace DevExpress.Utils.Behaviors

    ''' <summary>
    ''' This stub holds no behaviors and acts on no control; it only joins the given container,
    ''' while the DevExpress manager attaches behaviors to controls and runs them.
    ''' </summary>
    Public Class BehaviorManager
        Inherits Component
        Implements ISupportInitialize

        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
