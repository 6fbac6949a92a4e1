' Stand-in for DevExpress.XtraLayout and DevExpress.XtraLayout.Utils of the DevExpress WinForms suite:
' a LayoutControl that places the controls of its item tree and lays them out again on every change.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports DevExpress.XtraEditors.ButtonPanel

Namespace DevExpress.XtraLayout.Utils

    Public Enum LayoutVisibility
        Always
        Never
        OnlyInCustomization
        OnlyInRuntime
    End Enum

    Public Enum LayoutMode
        Regular
        Flow
        Table
    End Enum

    ''' <summary>Layout padding; converts both ways to the Windows Forms Padding.</summary>
    Public Structure Padding
        Public Property Left As Integer
        Public Property Right As Integer
        Public Property Top As Integer
        Public Property Bottom As Integer

        Public Sub New(all As Integer)
            Me.New(all, all, all, all)
        End Sub

        Public Sub New(left As Integer, right As Integer, top As Integer, bottom As Integer)
            Me.Left = left
            Me.Right = right
            Me.Top = top
            Me.Bottom = bottom
        End Sub

        Public Shared Widening Operator CType(p As System.Windows.Forms.Padding) As Padding
            Return New Padding(p.Left, p.Right, p.Top, p.Bottom)
        End Operator

        Public Shared Widening Operator CType(p As Padding) As System.Windows.Forms.Padding
            Return New System.Windows.Forms.Padding(p.Left, p.Top, p.Right, p.Bottom)
        End Operator
    End Structure

End Namespace

Namespace DevExpress.XtraLayout

    Public Enum SizeConstraintsType
        [Default]
        SupportHorzAlignment
        [Custom]
    End Enum

    Public Enum TextAlignModeItem
        UseParentOptions
        AutoSize
        CustomSize
        AutoSizeInGroups
    End Enum

    Public Enum ItemDragDropMode
        [Default]
        Allow
        Disable
    End Enum

    ''' <summary>
    ''' Hosts the controls of the item tree under Root. The designer's item rectangles are the
    ''' starting point: each pass gives hidden items and collapsed groups no room, moves what lies
    ''' below up (or down when a group grows), spreads a width change over the items that may
    ''' stretch, puts table-group items in their cells and stacks items added at run time below the
    ''' rest of their group; spare height below the items goes to empty space or to container, tree
    ''' and grid items, missing height is taken from empty space, then from containers, trees, grids,
    ''' memos, pictures and the room around captionless controls down to their minimum; what still
    ''' does not fit scrolls. A control keeps its place inside its item and its own height, unless it
    ''' is a container, memo, picture, tree or grid. An auto-sized layout grows to its items.
    ''' </summary>
    Public Class LayoutControl
        Inherits ContainerControl
        Implements ISupportInitialize, DevExpress.XtraEditors.IStyleController

        Private _root As LayoutControlGroup
        Private _updating As Integer
        Private _busy As Boolean
        Private _rootHeight As Integer
        Friend ScaleFactor As New SizeF(1, 1)
        Friend ReadOnly Frames As New List(Of LayoutGroup)

        Public Sub New()
            AutoScroll = True
            _root = New LayoutControlGroup With {.Owner = Me}
        End Sub

        Public Property Root As LayoutControlGroup
            Get
                Return _root
            End Get
            Set(value As LayoutControlGroup)
                If _root IsNot Nothing Then _root.Owner = Nothing
                _root = value
                If value IsNot Nothing Then value.Owner = Me
                UpdateLayout()
            End Set
        End Property

        Public Property AllowCustomization As Boolean = True
        Public ReadOnly Property HiddenItems As New HiddenItemCollection
        Public ReadOnly Property LookAndFeel As New DevExpress.LookAndFeel.UserLookAndFeel
        Public ReadOnly Property OptionsCustomizationForm As New OptionsCustomizationForm
        Public ReadOnly Property OptionsFocus As New OptionsFocus
        Public ReadOnly Property OptionsView As New LayoutOptionsView

        Public Event GroupExpandChanged As EventHandler(Of LayoutGroupEventArgs)

        Public Sub BeginUpdate()
            _updating += 1
        End Sub

        Public Sub EndUpdate()
            _updating = Math.Max(0, _updating - 1)
            UpdateLayout()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            BeginUpdate()
        End Sub

        ''' <summary>The designer is done: note where each control sits in its item, then lay out.</summary>
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If _root IsNot Nothing Then _root.Calibrate(Point.Empty)
            EndUpdate()
        End Sub

        Friend ReadOnly Property Busy As Boolean
            Get
                Return _busy
            End Get
        End Property

        ''' <summary>A root group that folds or unfolds changes the height that an outer layout gives this one.</summary>
        Friend Sub OnGroupExpandChanged(group As LayoutGroup)
            RaiseEvent GroupExpandChanged(Me, New LayoutGroupEventArgs(group))
            If group IsNot _root Then Return
            Dim outer = Parent
            Do Until outer Is Nothing OrElse TypeOf outer Is LayoutControl
                outer = outer.Parent
            Loop
            CType(outer, LayoutControl)?.UpdateLayout()
        End Sub

        Friend Sub UpdateLayout()
            If _updating > 0 OrElse _busy OrElse _root Is Nothing OrElse IsDisposed Then Return
            ' An auto-sized layout first widens to its items' least width; the size change lays it out.
            Dim least = If(AutoSize, LeastWidth(), 0)
            If Width < least Then
                Width = least
                Return
            End If
            _busy = True
            Dim oldHeight = _rootHeight
            SuspendLayout()
            Try
                Frames.Clear()
                ' Items that still do not fit scroll, and make room for the scroll bar.
                Dim tall = CInt(Size.Height / ScaleFactor.Height)
                ' An auto-sized layout widened past its parent arranges its items for the parent's width; wider rows run on.
                Dim view = If(AutoSize AndAlso Parent IsNot Nothing, Math.Min(Size.Width, Parent.ClientSize.Width), Size.Width)
                For Each bar In {0, SystemInformation.VerticalScrollBarWidth}
                    Dim wide = CInt((view - bar) / ScaleFactor.Width)
                    _root.Rect = New Rectangle(0, 0, wide, _root.Measure(wide))
                    If Not AutoSize AndAlso _root.Rect.Height <> tall AndAlso _root.Expanded Then _root.Stretch(tall - _root.Rect.Height)
                    If AutoSize OrElse _root.Rect.Height <= tall Then Exit For
                Next
                _rootHeight = CInt(_root.Rect.Height * ScaleFactor.Height)
                _root.Place(Me, Point.Empty, _root.IsShown)
                For Each item In HiddenItems.OfType(Of LayoutControlItem)()
                    If item.Control IsNot Nothing Then item.Control.Visible = False
                Next
                If AutoSize Then Height = _rootHeight
                ' A control that lies wholly below the view lets it scroll down to the lowest control.
                Dim shown = Controls.Cast(Of Control)().Where(Function(c) c.Visible).ToList()
                Dim below = Not AutoSize AndAlso shown.Any(Function(c) c.Top - AutoScrollPosition.Y >= Height)
                AutoScrollMinSize = New Size(0, If(below, shown.Max(Function(c) c.Bottom - AutoScrollPosition.Y), 0))
            Finally
                ' The layout pass shows or hides the scroll bars for the controls' new places.
                ResumeLayout(True)
                _busy = False
            End Try
            Invalidate()
            If _rootHeight <> oldHeight AndAlso Parent IsNot Nothing AndAlso Parent.AutoSize Then Parent.PerformLayout()
            ' Mono's scrolling parent counts the height of a control docked to its top, not its width: it is told the width.
            Dim scroller = TryCast(Parent, ScrollableControl)
            If AutoSize AndAlso Dock = DockStyle.Top AndAlso scroller IsNot Nothing AndAlso scroller.AutoScroll Then scroller.AutoScrollMinSize = New Size(least, 0)
        End Sub

        ''' <summary>An auto-sized layout is never narrower than its items' least width: a scrolling parent scrolls to them.</summary>
        Protected Overrides Sub SetBoundsCore(x As Integer, y As Integer, width As Integer, height As Integer, specified As BoundsSpecified)
            If AutoSize AndAlso _root IsNot Nothing AndAlso Not _busy Then width = Math.Max(width, LeastWidth())
            MyBase.SetBoundsCore(x, y, width, height, specified)
        End Sub

        ''' <summary>The items' least width in pixels.</summary>
        Private Function LeastWidth() As Integer
            Return CInt(_root.MinWidth() * ScaleFactor.Width)
        End Function

        ''' <summary>The height the items need, so that an auto-sized parent can fit them.</summary>
        Public Overrides Function GetPreferredSize(proposedSize As Size) As Size
            If _rootHeight = 0 Then UpdateLayout()
            Return New Size(Width, _rootHeight)
        End Function

        Public Overrides Sub Refresh()
            UpdateLayout()
            MyBase.Refresh()
        End Sub

        Protected Overrides Sub OnSizeChanged(e As EventArgs)
            MyBase.OnSizeChanged(e)
            UpdateLayout()
        End Sub

        ''' <summary>
        ''' Auto-scaling resizes the children; the items stay in designer units, and the pass after
        ''' it (once the handle exists) multiplies them by the factor.
        ''' </summary>
        Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)
            MyBase.ScaleControl(factor, specified)
            If (specified And BoundsSpecified.Size) = 0 Then Return
            ScaleFactor = New SizeF(ScaleFactor.Width * factor.Width, ScaleFactor.Height * factor.Height)
            If IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf UpdateLayout))
        End Sub

        ''' <summary>Lays out, and once the handle is made shows the scroll bars that the layout and its parent need.</summary>
        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            UpdateLayout()
            BeginInvoke(New MethodInvoker(Sub()
                                              PerformLayout()
                                              Parent?.PerformLayout()
                                          End Sub))
        End Sub

        ''' <summary>The items place the controls: a control's Dock or Anchor does not move it.</summary>
        Public Overrides ReadOnly Property LayoutEngine As System.Windows.Forms.Layout.LayoutEngine
            Get
                Return ItemsPlaceControls.Instance
            End Get
        End Property

        Private Class ItemsPlaceControls
            Inherits System.Windows.Forms.Layout.LayoutEngine
            Friend Shared ReadOnly Instance As New ItemsPlaceControls
        End Class

        ''' <summary>Designer units to pixels of the client area.</summary>
        Friend Function Px(r As Rectangle) As Rectangle
            Return New Rectangle(CInt(r.X * ScaleFactor.Width) + AutoScrollPosition.X, CInt(r.Y * ScaleFactor.Height) + AutoScrollPosition.Y,
                                 CInt(r.Width * ScaleFactor.Width), CInt(r.Height * ScaleFactor.Height))
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            For Each g In Frames
                Dim r = Px(g.Abs)
                e.Graphics.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - 1)
            Next
        End Sub
    End Class

    Public Class HiddenItemCollection
        Inherits Collection(Of BaseLayoutItem)

        Public Sub AddRange(items As BaseLayoutItem())
            For Each i In items
                Add(i)
            Next
        End Sub
    End Class

    Public Class OptionsCustomizationForm
        Public Property DesignTimeCustomizationFormPositionAndSize As Rectangle?
    End Class

    Public Class OptionsFocus
        Public Property EnableAutoTabOrder As Boolean = True
    End Class

    Public Class LayoutOptionsView
        Public Property AlwaysScrollActiveControlIntoView As Boolean = True
        Public Property EnableIndentsInGroupsWithoutBorders As Boolean
        Public Property EnableTransparentBackColor As Boolean = True
        Public Property ShareLookAndFeelWithChildren As Boolean = True
    End Class

    ''' <summary>
    ''' Node of the layout tree. Location and Size are the designer's rectangle inside the parent
    ''' group; Rect is where the last layout pass put the item, Abs the same from the LayoutControl's
    ''' corner, both in designer units (LayoutControl.Px turns them into pixels).
    ''' </summary>
    Public Class BaseLayoutItem
        Inherits Component
        Implements ISupportInitialize

        Private _text As String = ""
        Private _textVisible As Boolean = True
        Private _visibility As Utils.LayoutVisibility
        Private _width As Integer
        Friend Parent As LayoutGroup
        Friend Owner As LayoutControl
        Friend Rect As Rectangle
        Friend Abs As Rectangle

        Public Property Name As String
        Public Property TextSize As Size
        Public Property TextLocation As DevExpress.Utils.Locations
        Public Property Location As Point
        Public Property Size As Size
        Public Property Padding As Utils.Padding = New Utils.Padding(2)
        Public Property Spacing As Utils.Padding
        Public Property AllowHide As Boolean = True
        Public Property AllowHotTrack As Boolean = True
        Public Property CustomizationFormText As String
        Public Property ShowInCustomizationForm As Boolean = True
        Public ReadOnly Property AppearanceItemCaption As New DevExpress.Utils.AppearanceObject
        Public ReadOnly Property OptionsToolTip As New BaseLayoutItemOptionsToolTip

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = value
                Changed()
            End Set
        End Property

        Public Property TextVisible As Boolean
            Get
                Return _textVisible
            End Get
            Set(value As Boolean)
                _textVisible = value
                Changed()
            End Set
        End Property

        ''' <summary>Setting a width pins the item to it.</summary>
        Public Property Width As Integer
            Get
                Return If(_width > 0, _width, Size.Width)
            End Get
            Set(value As Integer)
                _width = value
                Changed()
            End Set
        End Property

        Public Property Visibility As Utils.LayoutVisibility
            Get
                Return _visibility
            End Get
            Set(value As Utils.LayoutVisibility)
                If _visibility = value Then Return
                Dim was = IsShown
                _visibility = value
                Changed()
                If was <> IsShown Then OnShownChanged()
            End Set
        End Property

        Friend ReadOnly Property IsShown As Boolean
            Get
                Return _visibility = Utils.LayoutVisibility.Always OrElse _visibility = Utils.LayoutVisibility.OnlyInRuntime
            End Get
        End Property

        Friend ReadOnly Property Host As LayoutControl
            Get
                Return If(Parent IsNot Nothing, Parent.Host, Owner)
            End Get
        End Property

        Friend Sub Changed()
            Host?.UpdateLayout()
        End Sub

        Friend Overridable Sub OnShownChanged()
        End Sub

        ''' <summary>Width to keep when the group is stretched; 0 when the item may stretch.</summary>
        Friend Overridable Function FixedWidth() As Integer
            Return _width
        End Function

        ''' <summary>Width the item needs at the least when its group is narrower than the designer's.</summary>
        Friend Overridable Function MinWidth() As Integer
            Return 0
        End Function

        ''' <summary>Height the item wants for the given width.</summary>
        Friend Overridable Function Measure(width As Integer) As Integer
            Return Size.Height
        End Function

        ''' <summary>
        ''' When its group is stretched: above 0 if the item can take more height (grow), else the
        ''' height it can give up. The first pass asks empty space only, the second the rest.
        ''' </summary>
        Friend Overridable Function Slack(grow As Boolean, containers As Boolean) As Integer
            Return 0
        End Function

        Friend Overridable Sub Calibrate(origin As Point)
        End Sub

        ''' <summary>Puts the item at Rect inside a parent whose top-left is at origin.</summary>
        Friend Overridable Sub Place(lc As LayoutControl, origin As Point, shown As Boolean)
            Abs = New Rectangle(origin.X + Rect.X, origin.Y + Rect.Y, Rect.Width, Rect.Height)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class BaseLayoutItemOptionsToolTip
        Public Property ToolTip As String
        Public Property ToolTipTitle As String
        Public Property IconToolTip As String
        Public Property IconToolTipTitle As String
        Public Property ImmediateToolTip As Boolean
        Public Property IconImmediateToolTip As Boolean
    End Class

    ''' <summary>
    ''' Binds one control into the layout. Where the designer placed the control inside the item is
    ''' kept (offset and the room left around it); the caption goes in the widest part of that room.
    ''' </summary>
    Public Class LayoutControlItem
        Inherits BaseLayoutItem

        Private _control As Control
        Private _natural As Integer
        Private _minSize As Size
        Private _maxSize As Size
        Private _offset As Point?
        Private _room As Size
        Private _caption As Label
        Private _lastShown As Boolean?
        Private Const MinControlSize As Integer = 20

        Public Sub New()
            OptionsTableLayoutItem = New OptionsTableLayoutItem(Me)
        End Sub

        Public Property ContentHorzAlignment As DevExpress.Utils.HorzAlignment
        Public Property ContentVertAlignment As DevExpress.Utils.VertAlignment
        Public Property ControlAlignment As ContentAlignment
        Public Property SizeConstraintsType As SizeConstraintsType
        Public Property TextAlignMode As TextAlignModeItem
        Public Property TextToControlDistance As Integer
        Public ReadOnly Property ImageOptions As New LayoutItemImageOptions
        Public ReadOnly Property OptionsCustomization As New LayoutItemOptionsCustomization
        Public ReadOnly Property OptionsPrint As New LayoutItemOptionsPrint
        Public ReadOnly Property OptionsTableLayoutItem As OptionsTableLayoutItem

        Public Property Control As Control
            Get
                Return _control
            End Get
            Set(value As Control)
                If _control IsNot Nothing Then RemoveHandler _control.SizeChanged, AddressOf ControlSizeChanged
                _control = value
                _lastShown = Nothing
                If value IsNot Nothing Then
                    _natural = value.Height
                    AddHandler value.SizeChanged, AddressOf ControlSizeChanged
                End If
                Changed()
            End Set
        End Property

        Public Property MinSize As Size
            Get
                Return _minSize
            End Get
            Set(value As Size)
                _minSize = value
                Changed()
            End Set
        End Property

        Public Property MaxSize As Size
            Get
                Return _maxSize
            End Get
            Set(value As Size)
                _maxSize = value
                Changed()
            End Set
        End Property

        ''' <summary>A height set from outside the layout is the control's own; the layout only stretches container controls.</summary>
        Private Sub ControlSizeChanged(sender As Object, e As EventArgs)
            If Host Is Nothing OrElse Not Host.Busy Then _natural = _control.Height
            Changed()
        End Sub

        ''' <summary>The item's custom minimum, else the room around the control and the control's minimum.</summary>
        Friend Overrides Function MinWidth() As Integer
            If SizeConstraintsType = SizeConstraintsType.Custom AndAlso _minSize.Width > 0 Then Return _minSize.Width
            If _control Is Nothing Then Return 0
            Dim least = Math.Max(_control.MinimumSize.Width, If(TypeOf _control Is DevExpress.XtraEditors.CheckEdit, _control.PreferredSize.Width, 0))
            Return Room().Width + Math.Max(CInt(least / Host.ScaleFactor.Width), MinControlSize)
        End Function

        Friend Overrides Function FixedWidth() As Integer
            If SizeConstraintsType = SizeConstraintsType.Custom AndAlso _maxSize.Width > 0 Then Return If(_minSize.Width = _maxSize.Width, _maxSize.Width, Math.Min(Size.Width, _maxSize.Width))
            If MyBase.FixedWidth() > 0 Then Return MyBase.FixedWidth()
            Return If(_control IsNot Nothing AndAlso _control.MaximumSize.Width > 0, Size.Width, 0)
        End Function

        ''' <summary>
        ''' A container, memo or picture that does not size itself is as tall as the designer's item; one that
        ''' shows a layout whose root group is collapsed is as tall as that group's header.
        ''' </summary>
        Friend Overrides Function Measure(width As Integer) As Integer
            If Folded() Then Return Nested().Root.Measure(width) + Room().Height
            If _control Is Nothing OrElse (TakesHeight AndAlso Not _control.AutoSize AndAlso Not Size.IsEmpty) Then Return Size.Height
            Return CInt(_natural / Host.ScaleFactor.Height) + Room().Height
        End Function

        ''' <summary>
        ''' In the second pass a container, tree or grid can take any height and, like a memo or a picture, give
        ''' what lies above its minimum height: the control's minimum size or, where it sets none, a
        ''' container's own height and a row for the others. An item with no caption shown can also
        ''' give the room around its control down to its padding.
        ''' </summary>
        Friend Overrides Function Slack(grow As Boolean, containers As Boolean) As Integer
            If Not containers OrElse _control Is Nothing OrElse (grow AndAlso Not Fills) Then Return 0
            If grow Then Return Integer.MaxValue
            Dim least = LeastControlHeight() + If(CaptionShown, Room().Height, Math.Min(Room().Height, Padding.Top + Padding.Bottom))
            If SizeConstraintsType = SizeConstraintsType.Custom Then least = Math.Max(least, _minSize.Height)
            Return Math.Max(0, Rect.Height - least)
        End Function

        ''' <summary>The least height of the control in designer units: its own height if it keeps it.</summary>
        Private Function LeastControlHeight() As Integer
            If Not TakesHeight Then Return CInt(_natural / Host.ScaleFactor.Height)
            Dim own = If(_control.MinimumSize.Height > 0, _control.MinimumSize.Height, If(TypeOf _control Is ScrollableControl, _natural, 0))
            Return Math.Max(CInt(own / Host.ScaleFactor.Height), MinControlSize)
        End Function

        Private ReadOnly Property CaptionShown As Boolean
            Get
                Return TextVisible AndAlso Not String.IsNullOrEmpty(Text)
            End Get
        End Property

        ''' <summary>The layout that fills the control, if the control is or holds one.</summary>
        Private Function Nested() As LayoutControl
            Dim lc = If(TryCast(_control, LayoutControl), _control?.Controls.OfType(Of LayoutControl)().FirstOrDefault(Function(c) c.Dock = DockStyle.Fill))
            Return If(lc?.Root Is Nothing, Nothing, lc)
        End Function

        Private Function Folded() As Boolean
            Dim inner = Nested()
            Return inner IsNot Nothing AndAlso Not inner.Root.Expanded
        End Function

        Friend Overrides Sub Calibrate(origin As Point)
            If _control Is Nothing Then Return
            Dim b = _control.Bounds
            Dim r As New Rectangle(origin + New Size(Location), Size)
            _offset = New Point(Math.Max(0, Math.Min(b.X - r.X, r.Width - b.Width)), Math.Max(0, Math.Min(b.Y - r.Y, r.Height - b.Height)))
            _room = New Size(Math.Max(0, r.Width - b.Width), Math.Max(0, r.Height - b.Height))
        End Sub

        ''' <summary>Offset of the control in the item; for items the designer did not place, padding and caption.</summary>
        Private Function Offset() As Point
            If _offset.HasValue Then Return _offset.Value
            Return New Point(Padding.Left + CaptionWidth(), Padding.Top)
        End Function

        Private Function Room() As Size
            If _offset.HasValue Then Return _room
            Return New Size(Padding.Left + Padding.Right + CaptionWidth(), Padding.Top + Padding.Bottom)
        End Function

        Private Function CaptionWidth() As Integer
            If Not TextVisible OrElse String.IsNullOrEmpty(Text) Then Return 0
            Return If(TextSize.Width > 0, TextSize.Width, TextRenderer.MeasureText(Text, System.Windows.Forms.Control.DefaultFont).Width) + 5
        End Function

        Friend Overrides Sub Place(lc As LayoutControl, origin As Point, shown As Boolean)
            MyBase.Place(lc, origin, shown)
            shown = shown AndAlso IsShown
            If _control IsNot Nothing Then
                If _control.Parent IsNot lc Then lc.Controls.Add(_control)
                ' Room that the item gave up (see Slack) is taken above and below the control in proportion.
                Dim o = Offset(), around = Room()
                Dim cut = Math.Min(around.Height, Math.Max(0, LeastControlHeight() + around.Height - Abs.Height))
                If cut > 0 Then o.Y -= cut * o.Y \ around.Height
                Dim r = lc.Px(New Rectangle(Abs.X + o.X, Abs.Y + o.Y, Math.Max(0, Abs.Width - around.Width), Math.Max(0, Abs.Height - around.Height + cut)))
                If shown Then _control.SetBounds(r.X, r.Y, r.Width, r.Height, If(TakesHeight, BoundsSpecified.All, BoundsSpecified.Location Or BoundsSpecified.Width))
                If Not _lastShown.HasValue OrElse _lastShown.Value <> shown Then _control.Visible = shown
                _lastShown = shown
            End If
            PlaceCaption(lc, shown AndAlso CaptionShown AndAlso _control IsNot Nothing)
        End Sub

        ''' <summary>Containers, memos, pictures, trees and grids take the item's height; other controls keep their own.</summary>
        Friend ReadOnly Property TakesHeight As Boolean
            Get
                Return Fills OrElse TypeOf _control Is DevExpress.XtraEditors.MemoEdit OrElse TypeOf _control Is PictureBox OrElse Folded()
            End Get
        End Property

        ''' <summary>Containers, trees and grids with no maximum height also take the spare height of the layout, unless folded.</summary>
        Friend ReadOnly Property Fills As Boolean
            Get
                Return (TypeOf _control Is ScrollableControl OrElse TypeOf _control Is DevExpress.XtraTreeList.TreeList OrElse TypeOf _control Is DevExpress.XtraGrid.GridControl) AndAlso
                    _control.MaximumSize.Height = 0 AndAlso Not Folded()
            End Get
        End Property

        Private Sub PlaceCaption(lc As LayoutControl, shown As Boolean)
            If _caption Is Nothing Then
                If Not shown Then Return
                _caption = New Label With {.AutoEllipsis = True}
                lc.Controls.Add(_caption)
            End If
            _caption.Visible = shown
            If Not shown Then Return
            _caption.Text = Text
            ' The caption takes the widest margin left around the control: left, top, right or bottom.
            Dim c = _control.Bounds, box = lc.Px(Abs)
            Dim sides = {c.Left - box.Left, c.Top - box.Top, box.Right - c.Right, box.Bottom - c.Bottom}
            Select Case Array.IndexOf(sides, sides.Max())
                Case 0
                    _caption.SetBounds(box.X, c.Y, sides(0), c.Height)
                    _caption.TextAlign = ContentAlignment.MiddleLeft
                Case 1
                    _caption.SetBounds(c.X, box.Y, c.Width, sides(1))
                    _caption.TextAlign = ContentAlignment.BottomLeft
                Case 2
                    _caption.SetBounds(c.Right + 3, c.Y, sides(2) - 3, c.Height)
                    _caption.TextAlign = ContentAlignment.MiddleLeft
                Case Else
                    _caption.SetBounds(c.X, c.Bottom, c.Width, sides(3))
                    _caption.TextAlign = ContentAlignment.TopLeft
            End Select
        End Sub
    End Class

    Public Class LayoutItemImageOptions
        Public Property SvgImage As DevExpress.Utils.Svg.SvgImage
        Public Property SvgImageSize As Size
        Public Property ImageToTextDistance As Integer
    End Class

    Public Class LayoutItemOptionsCustomization
        Public Property AllowDrag As ItemDragDropMode
    End Class

    Public Class LayoutItemOptionsPrint
        Public ReadOnly Property AppearanceItemControl As New DevExpress.Utils.AppearanceObject
    End Class

    ''' <summary>Cell of the item when its group's LayoutMode is Table.</summary>
    Public Class OptionsTableLayoutItem
        Private ReadOnly _item As BaseLayoutItem
        Private _column As Integer
        Private _row As Integer

        Friend Sub New(item As BaseLayoutItem)
            _item = item
        End Sub

        Public Property ColumnIndex As Integer
            Get
                Return _column
            End Get
            Set(value As Integer)
                _column = value
                _item.Changed()
            End Set
        End Property

        Public Property RowIndex As Integer
            Get
                Return _row
            End Get
            Set(value As Integer)
                _row = value
                _item.Changed()
            End Set
        End Property
    End Class

    Public Class EmptySpaceItem
        Inherits LayoutControlItem

        Friend Overrides Function Slack(grow As Boolean, containers As Boolean) As Integer
            Return If(grow, Integer.MaxValue, Rect.Height)
        End Function
    End Class

    Public Class SplitterItem
        Inherits EmptySpaceItem

        Friend Overrides Function FixedWidth() As Integer
            Return Size.Width
        End Function

        Friend Overrides Function MinWidth() As Integer
            Return Size.Width
        End Function

        ''' <summary>A splitter between columns follows their height; one between rows keeps its own.</summary>
        Friend Overrides Function Slack(grow As Boolean, containers As Boolean) As Integer
            Return If(Size.Height > Size.Width, MyBase.Slack(grow, containers), 0)
        End Function
    End Class

    ''' <summary>
    ''' Group of items with an optional header (caption, expand button, header buttons) drawn as
    ''' real controls of the LayoutControl, so they can be clicked.
    ''' </summary>
    Public Class LayoutGroup
        Inherits BaseLayoutItem

        Private Const HeaderHeight As Integer = 30
        Private _expanded As Boolean = True
        Private _expandButtonVisible As Boolean
        Private _bordersVisible As Boolean = True
        Private _layoutMode As Utils.LayoutMode
        Private _caption As Label
        Private _expander As Button
        Private ReadOnly _buttons As New List(Of Button)

        Public Sub New()
            Padding = New Utils.Padding(10)
            Items = New LayoutGroupItemCollection(Me)
            CustomHeaderButtons = New BaseButtonCollection(Me)
            OptionsTableLayoutGroup = New OptionsTableLayoutGroup(Me)
        End Sub

        Public ReadOnly Property Items As LayoutGroupItemCollection
        Public ReadOnly Property CustomHeaderButtons As BaseButtonCollection
        Public ReadOnly Property OptionsTableLayoutGroup As OptionsTableLayoutGroup
        Public Property EnableIndentsWithoutBorders As DevExpress.Utils.DefaultBoolean = DevExpress.Utils.DefaultBoolean.Default
        Public Property GroupStyle As DevExpress.Utils.GroupStyle
        Public Property AllowCustomizeChildren As Boolean = True
        Public ReadOnly Property AppearanceGroup As New DevExpress.Utils.AppearanceObject
        Public ReadOnly Property CaptionImageOptions As New GroupCaptionImageOptions
        Public Property HeaderButtonsLocation As DevExpress.Utils.GroupElementLocation
        Public ReadOnly Property OptionsItemText As New OptionsItemText

        Public Event CustomButtonChecked As EventHandler(Of DevExpress.XtraBars.Docking2010.BaseButtonEventArgs)
        Public Event CustomButtonUnchecked As EventHandler(Of DevExpress.XtraBars.Docking2010.BaseButtonEventArgs)
        Public Event Shown As EventHandler
        Public Event Hidden As EventHandler
        Public Event Click As EventHandler

        Public Property Expanded As Boolean
            Get
                Return _expanded
            End Get
            Set(value As Boolean)
                If _expanded = value Then Return
                _expanded = value
                Changed()
                OnShownChanged()
                Host?.OnGroupExpandChanged(Me)
            End Set
        End Property

        Public Property ExpandButtonVisible As Boolean
            Get
                Return _expandButtonVisible
            End Get
            Set(value As Boolean)
                _expandButtonVisible = value
                Changed()
            End Set
        End Property

        Public Property GroupBordersVisible As Boolean
            Get
                Return _bordersVisible
            End Get
            Set(value As Boolean)
                _bordersVisible = value
                Changed()
            End Set
        End Property

        Public Property LayoutMode As Utils.LayoutMode
            Get
                Return _layoutMode
            End Get
            Set(value As Utils.LayoutMode)
                _layoutMode = value
                Changed()
            End Set
        End Property

        Public Function AddItem(item As BaseLayoutItem) As BaseLayoutItem
            Items.Add(item)
            Return item
        End Function

        Public Sub Add(item As BaseLayoutItem)
            Items.Add(item)
        End Sub

        Friend Overrides Sub OnShownChanged()
            If IsShown AndAlso _expanded Then RaiseEvent Shown(Me, EventArgs.Empty) Else RaiseEvent Hidden(Me, EventArgs.Empty)
        End Sub

        Private ReadOnly Property HasHeader As Boolean
            Get
                Return _bordersVisible AndAlso TextVisible
            End Get
        End Property

        ''' <summary>Room between the group's edge and its items.</summary>
        Private Function Insets() As System.Windows.Forms.Padding
            If _bordersVisible Then Return New System.Windows.Forms.Padding(Padding.Left + 2, Padding.Top + 2 + If(HasHeader, HeaderHeight, 0), Padding.Right + 2, Padding.Bottom + 2)
            If Parent Is Nothing OrElse EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.True Then Return Padding
            Return System.Windows.Forms.Padding.Empty
        End Function

        Friend Overrides Sub Calibrate(origin As Point)
            Dim ins = Insets()
            For Each item In Items
                item.Calibrate(origin + New Size(Location) + New Size(ins.Left, ins.Top))
            Next
        End Sub

        Friend Overrides Function Measure(width As Integer) As Integer
            If Not _expanded Then Return HeaderHeight + 8
            Dim ins = Insets()
            Dim content = Math.Max(0, width - ins.Horizontal)
            Dim used = If(_layoutMode = Utils.LayoutMode.Table, ArrangeTable(content), ArrangeRegular(content))
            For Each item In Items
                item.Rect.Offset(ins.Left, ins.Top)
            Next
            Return used + ins.Vertical
        End Function

        ''' <summary>
        ''' Maps the designer's column edges onto the new width: spans that no shown item covers
        ''' close, spans covered by a fixed-width item keep their size, the rest share what is
        ''' left. A narrower width is taken from spans of empty space items first, then from all
        ''' spans, each in proportion to what it has above the least width of the items over it.
        ''' Then each item goes right below the items that touched its top in the designer.
        ''' Returns the height used.
        ''' </summary>
        Private Function ArrangeRegular(width As Integer) As Integer
            Dim placed = Items.Where(Function(i) Not i.Size.IsEmpty).ToList()
            Dim edges = ColumnEdges(placed)
            Dim lengths(edges.Count - 1) As Double
            Dim flexible(edges.Count - 1) As Boolean
            Dim empty(edges.Count - 1) As Boolean
            For k = 0 To edges.Count - 2
                Dim a = edges(k), b = edges(k + 1)
                Dim cover = placed.Where(Function(i) i.IsShown AndAlso i.Location.X <= a AndAlso i.Location.X + i.Size.Width >= b).ToList()
                Dim fixedItem = cover.FirstOrDefault(Function(i) i.FixedWidth() > 0)
                If fixedItem IsNot Nothing Then
                    lengths(k) = (b - a) * fixedItem.FixedWidth() / Math.Max(1, fixedItem.Size.Width)
                ElseIf cover.Count > 0 Then
                    lengths(k) = b - a
                    flexible(k) = True
                    empty(k) = cover.Any(Function(i) TypeOf i Is EmptySpaceItem)
                End If
            Next
            Dim extra = width - lengths.Sum()
            Dim spare = Enumerable.Range(0, edges.Count).Where(Function(k) empty(k)).Sum(Function(k) lengths(k))
            If extra < 0 AndAlso spare > 0 Then
                Dim cut = Math.Max(extra, -spare)
                For k = 0 To edges.Count - 1
                    If empty(k) Then lengths(k) += cut * lengths(k) / spare
                Next
                extra -= cut
            End If
            If extra < 0 Then
                Dim least = LeastEdges(placed, edges), now(edges.Count - 1) As Double
                For k = 1 To edges.Count - 1
                    now(k) = now(k - 1) + lengths(k - 1)
                Next
                Dim t = If(now.Last() > least.Last(), Math.Max(0, (width - least.Last()) / (now.Last() - least.Last())), 1)
                For k = 0 To edges.Count - 2
                    lengths(k) = least(k + 1) - least(k) + t * (now(k + 1) - least(k + 1) - now(k) + least(k))
                Next
                extra = 0
            End If
            Dim flex = Enumerable.Range(0, edges.Count).Where(Function(k) flexible(k)).Sum(Function(k) lengths(k))
            Dim newEdge As New Dictionary(Of Integer, Integer)
            Dim x As Double = 0
            For k = 0 To edges.Count - 1
                newEdge(edges(k)) = CInt(x)
                If flexible(k) AndAlso flex > 0 Then lengths(k) = Math.Max(0, lengths(k) + extra * lengths(k) / flex)
                x += lengths(k)
            Next

            Dim used = 0
            For Each item In placed.OrderBy(Function(i) i.Location.Y).ThenBy(Function(i) i.Location.X)
                Dim top = item.Location.Y
                Dim above = placed.Where(Function(d) d IsNot item AndAlso d.Location.Y + d.Size.Height <= top AndAlso
                    d.Location.X < item.Location.X + item.Size.Width AndAlso item.Location.X < d.Location.X + d.Size.Width).ToList()
                If above.Count > 0 Then
                    Dim nearest = above.Max(Function(d) d.Location.Y + d.Size.Height)
                    top = above.Where(Function(d) d.Location.Y + d.Size.Height = nearest).Max(Function(d) d.Rect.Bottom) + top - nearest
                End If
                ' A hidden item leaves its room to the shown item on its left in the same row, and the row its height.
                Dim heir = If(item.IsShown, Nothing, placed.FirstOrDefault(Function(n) n.IsShown AndAlso Beside(n, item)))
                Dim ward = If(item.IsShown, placed.FirstOrDefault(Function(h) Not h.IsShown AndAlso Beside(item, h)), Nothing)
                Dim left = newEdge(item.Location.X), w = newEdge(If(ward, item).Location.X + If(ward, item).Size.Width) - left
                item.Rect = If(heir IsNot Nothing, New Rectangle(left, heir.Rect.Y, 0, heir.Rect.Height), New Rectangle(left, top, w, If(item.IsShown, item.Measure(w), 0)))
                used = Math.Max(used, item.Rect.Bottom)
            Next
            For Each item In Items.Where(Function(i) i.Size.IsEmpty)
                item.Rect = New Rectangle(0, used, width, If(item.IsShown, item.Measure(width), 0))
                used = item.Rect.Bottom
            Next
            Return used
        End Function

        Private Shared Function ColumnEdges(placed As List(Of BaseLayoutItem)) As List(Of Integer)
            Return placed.SelectMany(Function(i) {i.Location.X, i.Location.X + i.Size.Width}).Concat({0}).Distinct().OrderBy(Function(e) e).ToList()
        End Function

        ''' <summary>The least place of each column edge at which every shown item keeps its least width.</summary>
        Private Shared Function LeastEdges(placed As List(Of BaseLayoutItem), edges As List(Of Integer)) As Double()
            Dim least(edges.Count - 1) As Double
            For k = 1 To edges.Count - 1
                Dim edge = edges(k)
                least(k) = least(k - 1)
                For Each i In placed.Where(Function(p) p.IsShown AndAlso p.Location.X + p.Size.Width = edge)
                    least(k) = Math.Max(least(k), least(edges.IndexOf(i.Location.X)) + i.MinWidth())
                Next
            Next
            Return least
        End Function

        ''' <summary>A table's least width is the sum of its columns' widest least width.</summary>
        Friend Overrides Function MinWidth() As Integer
            If _layoutMode = Utils.LayoutMode.Table Then Return Insets().Horizontal + Items.Where(Function(i) i.IsShown).GroupBy(Function(i) If(TryCast(i, LayoutControlItem)?.OptionsTableLayoutItem.ColumnIndex, 0)).Sum(Function(c) c.Max(Function(i) i.MinWidth()))
            Dim placed = Items.Where(Function(i) Not i.Size.IsEmpty).ToList()
            Return Insets().Horizontal + CInt(LeastEdges(placed, ColumnEdges(placed)).Last())
        End Function

        Private Shared Function Beside(a As BaseLayoutItem, b As BaseLayoutItem) As Boolean
            Return a.Location.X + a.Size.Width = b.Location.X AndAlso a.Location.Y = b.Location.Y AndAlso a.Size.Height = b.Size.Height
        End Function

        ''' <summary>
        ''' Spreads extra height over the rows where only empty space items lie or, if there are
        ''' none, only items that can take it (see Slack); what lies below moves down. Missing
        ''' height is taken the same way, from empty space first, then from containers, trees,
        ''' grids, memos and the groups that hold them, each down to its minimum height.
        ''' Returns the height given or taken.
        ''' </summary>
        Friend Function Stretch(extra As Integer) As Integer
            Dim done = 0
            For Each containers In {False, True}
                Do While done <> extra
                    Dim shown = Items.Where(Function(i) i.IsShown AndAlso i.Rect.Height > 0).ToList()
                    Dim slack = shown.ToDictionary(Function(i) i, Function(i) i.Slack(extra > 0, containers))
                    Dim edges = shown.SelectMany(Function(i) {i.Rect.Top, i.Rect.Bottom}).Distinct().OrderBy(Function(e) e).ToList()
                    Dim flexible = Enumerable.Range(0, Math.Max(0, edges.Count - 1)).Where(Function(k) shown.All(Function(i) i.Rect.Bottom <= edges(k) OrElse i.Rect.Top >= edges(k + 1) OrElse slack(i) > 0)).ToList()
                    Dim total = flexible.Sum(Function(k) edges(k + 1) - edges(k))
                    If total = 0 Then Exit Do
                    ' Each row gives in proportion to its height, so no item gives more than its slack.
                    Dim part = extra - done
                    If extra < 0 Then
                        Dim ratio = shown.Select(Function(i) New With {.Slack = slack(i), .Rows = flexible.Where(Function(k) edges(k) >= i.Rect.Top AndAlso edges(k + 1) <= i.Rect.Bottom).Sum(Function(k) edges(k + 1) - edges(k))}) _
                            .Where(Function(i) i.Rows > 0).Select(Function(i) i.Slack / i.Rows).DefaultIfEmpty(1).Min()
                        part = Math.Max(part, -CInt(Math.Floor(Math.Min(1, ratio) * total)))
                        If part = 0 Then Exit Do
                    End If
                    Dim moved As New Dictionary(Of Integer, Integer)
                    Dim shift = 0.0
                    For k = 0 To edges.Count - 1
                        moved(edges(k)) = edges(k) + CInt(shift)
                        If flexible.Contains(k) Then shift += part * (edges(k + 1) - edges(k)) / total
                    Next
                    For Each i In shown
                        Dim group = TryCast(i, LayoutGroup), height = moved(i.Rect.Bottom) - moved(i.Rect.Top)
                        i.Rect = New Rectangle(i.Rect.X, moved(i.Rect.Top), i.Rect.Width, If(group Is Nothing, height, i.Rect.Height))
                        group?.Stretch(height - i.Rect.Height)
                    Next
                    Rect.Height += part
                    done += part
                Loop
            Next
            Return done
        End Function

        ''' <summary>In the second pass a group can give what its items can: they are shrunk as far as they go, then put back.</summary>
        Friend Overrides Function Slack(grow As Boolean, containers As Boolean) As Integer
            If grow OrElse Not containers OrElse Not _expanded Then Return 0
            Dim saved = Descendants().Concat({Me}).ToDictionary(Function(i) i, Function(i) i.Rect)
            Dim given = -Stretch(-Rect.Height)
            For Each item In saved
                item.Key.Rect = item.Value
            Next
            Return given
        End Function

        Private Function Descendants() As IEnumerable(Of BaseLayoutItem)
            Return Items.SelectMany(Function(i) If(TryCast(i, LayoutGroup)?.Descendants(), Enumerable.Empty(Of BaseLayoutItem)).Concat({i}))
        End Function

        ''' <summary>Table mode: percent columns share the width left by absolute ones, each at least as wide as its items' least width; rows are as tall as their tallest item or their absolute height.</summary>
        Private Function ArrangeTable(width As Integer) As Integer
            Dim cols = OptionsTableLayoutGroup.ColumnDefinitions, rows = OptionsTableLayoutGroup.RowDefinitions
            Dim cells = Items.Select(Function(i) If(TryCast(i, LayoutControlItem)?.OptionsTableLayoutItem, New OptionsTableLayoutItem(i))).ToList()
            Dim nc = Math.Max(cols.Count, If(cells.Count > 0, cells.Max(Function(c) c.ColumnIndex) + 1, 0))
            Dim nr = Math.Max(rows.Count, If(cells.Count > 0, cells.Max(Function(c) c.RowIndex) + 1, 0))
            Dim widths(nc) As Double, heights(nr) As Integer
            Dim absolute = Enumerable.Range(0, cols.Count).Where(Function(c) cols(c).SizeType = SizeType.Absolute).Sum(Function(c) cols(c).Width)
            Dim percent = Enumerable.Range(0, nc).Sum(Function(c) If(c >= cols.Count, 100, If(cols(c).SizeType = SizeType.Absolute, 0, cols(c).Width)))
            For c = 0 To nc - 1
                If c < cols.Count AndAlso cols(c).SizeType = SizeType.Absolute Then
                    widths(c) = cols(c).Width
                ElseIf percent > 0 Then
                    widths(c) = Math.Max(0, width - absolute) * If(c < cols.Count, cols(c).Width, 100) / percent
                End If
            Next
            For i = 0 To cells.Count - 1
                If Items(i).IsShown Then widths(cells(i).ColumnIndex) = Math.Max(widths(cells(i).ColumnIndex), Items(i).MinWidth())
            Next
            For r = 0 To rows.Count - 1
                If rows(r).SizeType = SizeType.Absolute Then heights(r) = CInt(rows(r).Height)
            Next
            For i = 0 To cells.Count - 1
                If Items(i).IsShown Then heights(cells(i).RowIndex) = Math.Max(heights(cells(i).RowIndex), Items(i).Measure(CInt(widths(cells(i).ColumnIndex))))
            Next
            For i = 0 To cells.Count - 1
                Dim c = cells(i).ColumnIndex, r = cells(i).RowIndex
                Dim left = CInt(widths.Take(c).Sum())
                Items(i).Rect = New Rectangle(left, heights.Take(r).Sum(), CInt(widths.Take(c + 1).Sum()) - left, If(Items(i).IsShown, heights(r), 0))
            Next
            Return heights.Sum()
        End Function

        Friend Overrides Sub Place(lc As LayoutControl, origin As Point, shown As Boolean)
            MyBase.Place(lc, origin, shown)
            shown = shown AndAlso IsShown
            If shown AndAlso _bordersVisible Then lc.Frames.Add(Me)
            PlaceHeader(lc, shown AndAlso HasHeader)
            For Each item In Items
                item.Place(lc, Abs.Location, shown AndAlso _expanded)
            Next
        End Sub

        Private Sub PlaceHeader(lc As LayoutControl, shown As Boolean)
            If _caption Is Nothing Then
                If Not shown Then Return
                _caption = New Label With {.AutoEllipsis = True, .TextAlign = ContentAlignment.MiddleLeft}
                _expander = New Button With {.FlatStyle = FlatStyle.Flat, .Size = New Size(24, 23)}
                AddHandler _caption.Click, Sub() RaiseEvent Click(Me, EventArgs.Empty)
                AddHandler _expander.Click, Sub() Expanded = Not _expanded
                lc.Controls.AddRange({_caption, _expander})
            End If
            Dim box = lc.Px(Abs), x = box.X + 6, y = box.Y + 3
            _expander.Visible = shown AndAlso _expandButtonVisible
            _expander.Text = If(_expanded, "-", "+")
            _expander.SetBounds(x, y, 24, 23)
            If _expander.Visible Then x += 28
            _caption.Visible = shown
            _caption.Text = Text
            _caption.SetBounds(x, y, Math.Min(TextRenderer.MeasureText(Text, _caption.Font).Width + 10, Math.Max(0, box.Right - x - 6)), 23)
            x = _caption.Right + 4
            For i = 0 To Math.Max(_buttons.Count, CustomHeaderButtons.Count) - 1
                If i = _buttons.Count Then
                    _buttons.Add(New Button With {.FlatStyle = FlatStyle.Flat, .Height = 23})
                    AddHandler _buttons(i).Click, AddressOf HeaderButtonClick
                    lc.Controls.Add(_buttons(i))
                End If
                Dim b = If(i < CustomHeaderButtons.Count, CustomHeaderButtons(i), Nothing)
                Dim gb = TryCast(b, DevExpress.XtraEditors.ButtonsPanelControl.GroupBoxButton)
                _buttons(i).Tag = b
                _buttons(i).Visible = shown AndAlso b IsNot Nothing AndAlso (gb Is Nothing OrElse gb.Visible)
                If b Is Nothing Then Continue For
                _buttons(i).Text = If(b.Properties.Checked, ChrW(&H2713) & " ", "") & If(gb IsNot Nothing AndAlso gb.UseCaption, gb.Caption, "")
                _buttons(i).SetBounds(x, y, TextRenderer.MeasureText(_buttons(i).Text, _buttons(i).Font).Width + 16, 23)
                If _buttons(i).Visible Then x = _buttons(i).Right + 4
            Next
        End Sub

        ''' <summary>A check button toggles Checked and raises CustomButtonChecked or CustomButtonUnchecked.</summary>
        Private Sub HeaderButtonClick(sender As Object, e As EventArgs)
            Dim b = TryCast(CType(sender, Button).Tag, IBaseButton)
            Dim gb = TryCast(b, DevExpress.XtraEditors.ButtonsPanelControl.GroupBoxButton)
            If b Is Nothing OrElse (gb IsNot Nothing AndAlso gb.Style <> DevExpress.XtraBars.Docking2010.ButtonStyle.CheckButton) Then Return
            b.Properties.Checked = Not b.Properties.Checked
            Dim args As New DevExpress.XtraBars.Docking2010.BaseButtonEventArgs(b)
            If b.Properties.Checked Then RaiseEvent CustomButtonChecked(Me, args) Else RaiseEvent CustomButtonUnchecked(Me, args)
            Changed()
        End Sub
    End Class

    Public Class LayoutControlGroup
        Inherits LayoutGroup
    End Class

    ''' <summary>List owned by a layout group: every change lays the group's LayoutControl out again.</summary>
    Public Class LayoutGroupCollection(Of T)
        Inherits Collection(Of T)

        Friend ReadOnly Group As LayoutGroup

        Friend Sub New(group As LayoutGroup)
            Me.Group = group
        End Sub

        Public Sub AddRange(items As T())
            For Each i In items
                Add(i)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As T)
            MyBase.InsertItem(index, item)
            Group.Changed()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            Group.Changed()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            Group.Changed()
        End Sub
    End Class

    Public Class LayoutGroupItemCollection
        Inherits LayoutGroupCollection(Of BaseLayoutItem)

        Friend Sub New(group As LayoutGroup)
            MyBase.New(group)
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As BaseLayoutItem)
            If item.Parent IsNot Nothing Then item.Parent.Items.Remove(item)
            item.Parent = Group
            MyBase.InsertItem(Math.Min(index, Count), item)
        End Sub
    End Class

    Public Class BaseButtonCollection
        Inherits LayoutGroupCollection(Of IBaseButton)

        Friend Sub New(group As LayoutGroup)
            MyBase.New(group)
        End Sub
    End Class

    Public Class GroupCaptionImageOptions
        Public Property SvgImage As DevExpress.Utils.Svg.SvgImage
        Public Property Location As DevExpress.Utils.GroupElementLocation
    End Class

    Public Class OptionsItemText
        Public Property TextToControlDistance As Integer
    End Class

    Public Class OptionsTableLayoutGroup
        Friend Sub New(group As LayoutGroup)
            ColumnDefinitions = New ColumnDefinitions(group)
            RowDefinitions = New RowDefinitions(group)
        End Sub

        Public ReadOnly Property ColumnDefinitions As ColumnDefinitions
        Public ReadOnly Property RowDefinitions As RowDefinitions
        Public Property AutoSizeDefaultDefinitionLength As Integer
        Public Property ShrinkEmptyAutoSizeDefinition As DevExpress.Utils.DefaultBoolean
    End Class

    Public Class ColumnDefinitions
        Inherits LayoutGroupCollection(Of ColumnDefinition)

        Friend Sub New(group As LayoutGroup)
            MyBase.New(group)
        End Sub
    End Class

    Public Class RowDefinitions
        Inherits LayoutGroupCollection(Of RowDefinition)

        Friend Sub New(group As LayoutGroup)
            MyBase.New(group)
        End Sub
    End Class

    Public Class ColumnDefinition
        Public Property SizeType As SizeType = SizeType.Percent
        Public Property Width As Double = 100
    End Class

    Public Class RowDefinition
        Public Property SizeType As SizeType = SizeType.AutoSize
        Public Property Height As Double
    End Class

    Public Class LayoutGroupEventArgs
        Inherits EventArgs

        Public Sub New(group As LayoutGroup)
            Me.Group = group
        End Sub

        Public ReadOnly Property Group As LayoutGroup
    End Class

End Namespace
