' Stand-in for the simple DevExpress.XtraEditors controls: SimpleButton (on Button), LabelControl and
' HyperlinkLabelControl (on Label), PanelControl / PopupContainerControl (on Panel), SeparatorControl
' (a painted line) and SvgImageBox (SVG drawing is not rendered).
Imports System.ComponentModel

Namespace DevExpress.XtraEditors

    Public Class SimpleButtonImageOptions
        Public Property SvgImage As DevExpress.Utils.Svg.SvgImage
        Public Property SvgImageSize As Size
        Public Property SvgImageColorizationMode As DevExpress.Utils.SvgImageColorizationMode
        Public Property ImageToTextAlignment As ImageAlignToText
    End Class

    Public Class SimpleButton
        Inherits Button

        Public Property StyleController As IStyleController
        ''' <summary>
        ''' ToolTip is only stored in this stub and is never shown, whereas the DevExpress button
        ''' shows it as a hint when the pointer rests on it.
        ''' </summary>
        Public Property ToolTip As String
        ''' <summary>
        ''' These appearance objects are kept but never used for painting here, so their font and
        ''' colour settings have no visible effect, unlike DevExpress, where they style the button
        ''' in each state.
        ''' </summary>
        Public ReadOnly Property Appearance As New DevExpress.Utils.AppearanceObject
        Public ReadOnly Property AppearanceDisabled As New DevExpress.Utils.AppearanceObject
        Public ReadOnly Property AppearanceHovered As New DevExpress.Utils.AppearanceObject
        Public ReadOnly Property AppearancePressed As New DevExpress.Utils.AppearanceObject
        Public ReadOnly Property ImageOptions As New SimpleButtonImageOptions
        Public Property PaintStyle As DevExpress.XtraEditors.Controls.PaintStyles
    End Class

    Public Class CheckButton
        Inherits SimpleButton
    End Class

    Public Class LabelControl
        Inherits Label

        Private ReadOnly _appearance As DevExpress.Utils.AppearanceObject = CreateAppearance()
        Private _autoSizeMode As LabelAutoSizeMode

        Public Sub New()
            AutoSize = True
        End Sub

        Protected Overridable Function CreateAppearance() As DevExpress.Utils.AppearanceObject
            Return New DevExpress.Utils.AppearanceObject
        End Function

        Public Property StyleController As IStyleController
        Public Property ToolTip As String

        ''' <summary>
        ''' Appearance is never applied to the text in this stub, whereas DevExpress uses it for the
        ''' label's font and colours.
        ''' </summary>
        Public ReadOnly Property Appearance As DevExpress.Utils.AppearanceObject
            Get
                Return _appearance
            End Get
        End Property

        ''' <summary>None and Vertical keep the designed size; the others size to the text.</summary>
        Public Shadows Property AutoSizeMode As LabelAutoSizeMode
            Get
                Return _autoSizeMode
            End Get
            Set(value As LabelAutoSizeMode)
                _autoSizeMode = value
                AutoSize = value = LabelAutoSizeMode.Default OrElse value = LabelAutoSizeMode.Horizontal
            End Set
        End Property

        Public Shadows Property BorderStyle As DevExpress.XtraEditors.Controls.BorderStyles
            Get
                ' Any border reads back as Simple here, whatever style was set, whereas DevExpress
                ' returns the BorderStyles value that was assigned.
                Return If(MyBase.BorderStyle = System.Windows.Forms.BorderStyle.None, DevExpress.XtraEditors.Controls.BorderStyles.NoBorder, DevExpress.XtraEditors.Controls.BorderStyles.Simple)
            End Get
            Set(value As DevExpress.XtraEditors.Controls.BorderStyles)
                MyBase.BorderStyle = If(value = DevExpress.XtraEditors.Controls.BorderStyles.Default OrElse value = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder, System.Windows.Forms.BorderStyle.None, System.Windows.Forms.BorderStyle.FixedSingle)
            End Set
        End Property
    End Class

    Public Class HyperlinkLabelAppearanceOptions
        Inherits DevExpress.Utils.AppearanceOptions

        Public Property UseLinkColor As Boolean
    End Class

    Public Class HyperlinkLabelAppearance
        Inherits DevExpress.Utils.AppearanceObject

        ''' <summary>
        ''' LinkColor is stored but never used, so the text stays RoyalBlue from the constructor,
        ''' while DevExpress paints link text in this colour.
        ''' </summary>
        Public Property LinkColor As Color

        Protected Overrides Function CreateOptions() As DevExpress.Utils.AppearanceOptions
            Return New HyperlinkLabelAppearanceOptions
        End Function

        Public Shadows ReadOnly Property Options As HyperlinkLabelAppearanceOptions
            Get
                Return DirectCast(MyBase.Options, HyperlinkLabelAppearanceOptions)
            End Get
        End Property
    End Class

    ''' <summary>Label drawn as a link (hand cursor); Click is the link action.</summary>
    Public Class HyperlinkLabelControl
        Inherits LabelControl

        Public Sub New()
            Cursor = Cursors.Hand
            ForeColor = Color.RoyalBlue
        End Sub

        Protected Overrides Function CreateAppearance() As DevExpress.Utils.AppearanceObject
            Return New HyperlinkLabelAppearance
        End Function

        Public Shadows ReadOnly Property Appearance As HyperlinkLabelAppearance
            Get
                Return DirectCast(MyBase.Appearance, HyperlinkLabelAppearance)
            End Get
        End Property

        Public ReadOnly Property AppearanceHovered As New HyperlinkLabelAppearance
        Public ReadOnly Property AppearancePressed As New HyperlinkLabelAppearance
    End Class

    Public Class PanelControl
        Inherits Panel
        Implements ISupportInitialize

        Public Shadows Property BorderStyle As DevExpress.XtraEditors.Controls.BorderStyles
            Get
                Return If(MyBase.BorderStyle = System.Windows.Forms.BorderStyle.None, DevExpress.XtraEditors.Controls.BorderStyles.NoBorder, DevExpress.XtraEditors.Controls.BorderStyles.Simple)
            End Get
            Set(value As DevExpress.XtraEditors.Controls.BorderStyles)
                MyBase.BorderStyle = If(value = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder, System.Windows.Forms.BorderStyle.None, System.Windows.Forms.BorderStyle.FixedSingle)
            End Set
        End Property

        Public ReadOnly Property LookAndFeel As New DevExpress.LookAndFeel.UserLookAndFeel

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>Holds the controls shown in a PopupContainerEdit drop-down; hidden until shown there.</summary>
    Public Class PopupContainerControl
        Inherits Panel

        Public Sub New()
            Visible = False
        End Sub
    End Class

    ''' <summary>Horizontal (or, when taller than wide, vertical) line through the middle.</summary>
    Public Class SeparatorControl
        Inherits BaseStyleControl
        Implements ISupportInitialize

        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
        End Sub

        ''' <summary>
        ''' OnPaint ignores LineAlignment and always draws the line through the centre, whereas
        ''' DevExpress uses it to place the line across the control.
        ''' </summary>
        Public Property LineAlignment As Alignment
        Public Property LineColor As Color = SystemColors.ControlDark
        Public Property LineThickness As Integer = 1

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Using p As New Pen(If(LineColor.IsEmpty, SystemColors.ControlDark, LineColor), Math.Max(1, LineThickness))
                Dim r = ClientRectangle
                If r.Height > r.Width Then
                    e.Graphics.DrawLine(p, r.Width \ 2, 0, r.Width \ 2, r.Height)
                Else
                    e.Graphics.DrawLine(p, 0, r.Height \ 2, r.Width, r.Height \ 2)
                End If
            End Using
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class SvgImageItemAppearance
        Public Property FillColor As Color
    End Class

    Public Class SvgImageItemAppearanceCollection
        Public ReadOnly Property Normal As New SvgImageItemAppearance
    End Class

    Public Class SvgImageItem
        Public Sub New(id As String)
            Me.Id = id
        End Sub
        Public ReadOnly Property Id As String
        Public ReadOnly Property Appearance As New SvgImageItemAppearanceCollection
        Public Property ToolTip As String
    End Class

    Public Class SvgImageItemCollection
        Inherits ObjectModel.Collection(Of SvgImageItem)
    End Class

    ''' <summary>Box for an SVG image; SVG is not rendered by the stand-in, so it paints its background only.</summary>
    Public Class SvgImageBox
        Inherits Control
        Implements ISupportInitialize

        Public Property SvgImage As DevExpress.Utils.Svg.SvgImage
        Public Property SvgImageColorizationMode As DevExpress.Utils.SvgImageColorizationMode
        Public Property ImageAlignment As ContentAlignment = ContentAlignment.MiddleCenter
        Public Property ShowToolTips As DevExpress.Utils.DefaultBoolean = DevExpress.Utils.DefaultBoolean.Default
        Public ReadOnly Property ItemAppearance As New SvgImageItemAppearanceCollection
        Public ReadOnly Property CustomizedItems As New SvgImageItemCollection

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
