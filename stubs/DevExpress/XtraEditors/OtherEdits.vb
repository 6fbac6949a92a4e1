' Stand-in for the non-text DevExpress editors: CheckEdit (on CheckBox), PictureEdit (on PictureBox),
' ProgressBarControl (on ProgressBar) and TrackBarControl (on TrackBar).
Imports System.ComponentModel
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraEditors

    ''' <summary>CheckBox; EditValue True/False (Nothing = indeterminate), caption from Properties.Caption.</summary>
    Public Class CheckEdit
        Inherits BaseEdit

        Private ReadOnly _box As CheckBox

        Public Event CheckedChanged As EventHandler
        Public Event CheckStateChanged As EventHandler

        Public Sub New()
            _box = New CheckBox With {.Dock = DockStyle.Fill}
            Controls.Add(_box)
            HookInner(_box)
            ' Mono's CheckBox.Checked raises only CheckedChanged, CheckState only CheckStateChanged.
            AddHandler _box.CheckedChanged, AddressOf Box_Changed
            AddHandler _box.CheckStateChanged, AddressOf Box_Changed
            Size = New Size(75, 19)
            EditValue = False
            ApplyProperties()
        End Sub

        Protected Overrides Function CreateProperties() As RepositoryItem
            Return New RepositoryItemCheckEdit
        End Function

        ''' <summary>The box and its whole caption.</summary>
        Public Overrides Function GetPreferredSize(proposedSize As Size) As Size
            Return New Size(TextRenderer.MeasureText(_box.Text, _box.Font).Width + 24, Height)
        End Function

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public Shadows ReadOnly Property Properties As RepositoryItemCheckEdit
            Get
                Return CType(MyBase.Properties, RepositoryItemCheckEdit)
            End Get
        End Property

        Private Sub Box_Changed(sender As Object, e As EventArgs)
            If Not Syncing Then SetEditValue(StateToValue(_box.CheckState))
        End Sub

        Private Shared Function StateToValue(state As CheckState) As Object
            If state = CheckState.Indeterminate Then Return Nothing
            Return state = CheckState.Checked
        End Function

        Private Shared Function ValueToState(value As Object) As CheckState
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return CheckState.Indeterminate
            Dim b As Boolean
            If TypeOf value Is Boolean Then
                b = CBool(value)
            ElseIf Not Boolean.TryParse(value.ToString(), b) Then
                b = IsNumeric(value) AndAlso CDbl(value) <> 0
            End If
            Return If(b, CheckState.Checked, CheckState.Unchecked)
        End Function

        Public Property CheckState As CheckState
            Get
                Return ValueToState(EditValue)
            End Get
            Set(value As CheckState)
                EditValue = StateToValue(value)
            End Set
        End Property

        Public Property Checked As Boolean
            Get
                Return CheckState = CheckState.Checked
            End Get
            Set(value As Boolean)
                EditValue = value
            End Set
        End Property

        Public Overrides Property Text As String
            Get
                Return Properties.Caption
            End Get
            Set(value As String)
                If Properties IsNot Nothing Then Properties.Caption = value
            End Set
        End Property

        Protected Overrides Sub ApplyProperties()
            If _box Is Nothing Then Return
            _box.Text = Properties.Caption
            _box.Enabled = Properties.Enabled
            MyBase.ApplyProperties()
        End Sub

        Protected Overrides Sub UpdateDisplayCore()
            If _box IsNot Nothing Then _box.CheckState = CheckState
        End Sub

        Protected Overrides Sub OnEditValueChanged(oldValue As Object)
            Dim oldState = ValueToState(oldValue)
            If (oldState = CheckState.Checked) <> Checked Then RaiseEvent CheckedChanged(Me, EventArgs.Empty)
            If oldState <> CheckState Then RaiseEvent CheckStateChanged(Me, EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>PictureBox; EditValue holds the Image (an image byte array is decoded).</summary>
    Public Class PictureEdit
        Inherits BaseEdit

        Private ReadOnly _pic As PictureBox
        Private _shownValue As Object

        Public Sub New()
            _pic = New PictureBox With {.Dock = DockStyle.Fill}
            Controls.Add(_pic)
            HookInner(_pic)
            Size = New Size(100, 96)
            ApplyProperties()
        End Sub

        Protected Overrides Function CreateProperties() As RepositoryItem
            Return New RepositoryItemPictureEdit
        End Function

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public Shadows ReadOnly Property Properties As RepositoryItemPictureEdit
            Get
                Return CType(MyBase.Properties, RepositoryItemPictureEdit)
            End Get
        End Property

        Public Property Image As Image
            Get
                Return If(_pic Is Nothing, Nothing, _pic.Image)
            End Get
            Set(value As Image)
                EditValue = value
            End Set
        End Property

        ''' <summary>
        ''' Stored only: nothing in this stub draws it, unlike DevExpress, whose PictureEdit
        ''' displays the SVG image it is given.
        ''' </summary>
        Public Property SvgImage As DevExpress.Utils.Svg.SvgImage
        Public Property BorderStyle As BorderStyles

        Protected Overrides Sub UpdateDisplayCore()
            If _pic Is Nothing Then Return
            If Not ReferenceEquals(_shownValue, EditValue) Then
                _shownValue = EditValue
                Dim bytes = TryCast(EditValue, Byte())
                _pic.Image = If(bytes IsNot Nothing, Image.FromStream(New IO.MemoryStream(bytes)), TryCast(EditValue, Image))
            End If
            Select Case Properties.SizeMode
                ' StretchHorizontal and StretchVertical stretch the image both ways in this stub,
                ' unlike DevExpress, which stretches it along that one axis only.
                Case PictureSizeMode.Stretch, PictureSizeMode.StretchHorizontal, PictureSizeMode.StretchVertical
                    _pic.SizeMode = PictureBoxSizeMode.StretchImage
                Case PictureSizeMode.Zoom
                    _pic.SizeMode = PictureBoxSizeMode.Zoom
                Case PictureSizeMode.Squeeze
                    Dim img = _pic.Image
                    _pic.SizeMode = If(img IsNot Nothing AndAlso (img.Width > _pic.Width OrElse img.Height > _pic.Height), PictureBoxSizeMode.Zoom, PictureBoxSizeMode.CenterImage)
                Case Else
                    _pic.SizeMode = PictureBoxSizeMode.CenterImage
            End Select
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            UpdateDisplay()
        End Sub
    End Class

    ''' <summary>ProgressBar; Position (= EditValue) between Properties.Minimum and Maximum.</summary>
    Public Class ProgressBarControl
        Inherits BaseEdit

        Private ReadOnly _bar As ProgressBar

        Public Sub New()
            _bar = New ProgressBar With {.Dock = DockStyle.Fill}
            Controls.Add(_bar)
            HookInner(_bar)
            Size = New Size(100, 18)
            EditValue = 0
            ApplyProperties()
        End Sub

        Protected Overrides Function CreateProperties() As RepositoryItem
            Return New RepositoryItemProgressBar
        End Function

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public Shadows ReadOnly Property Properties As RepositoryItemProgressBar
            Get
                Return CType(MyBase.Properties, RepositoryItemProgressBar)
            End Get
        End Property

        Public Property Position As Integer
            Get
                Return If(IsNumeric(EditValue), CInt(EditValue), Properties.Minimum)
            End Get
            Set(value As Integer)
                EditValue = Math.Max(Properties.Minimum, Math.Min(Properties.Maximum, value))
            End Set
        End Property

        Protected Overrides Sub ApplyProperties()
            If _bar Is Nothing Then Return
            _bar.Minimum = Math.Min(Properties.Minimum, Properties.Maximum)
            _bar.Maximum = Properties.Maximum
            MyBase.ApplyProperties()
        End Sub

        Protected Overrides Sub UpdateDisplayCore()
            If _bar IsNot Nothing Then _bar.Value = Math.Max(_bar.Minimum, Math.Min(_bar.Maximum, Position))
        End Sub
    End Class

    ''' <summary>TrackBar; Value (= EditValue) between Properties.Minimum and Maximum.</summary>
    Public Class TrackBarControl
        Inherits BaseEdit

        Private ReadOnly _track As TrackBar

        Public Sub New()
            _track = New TrackBar With {.Dock = DockStyle.Fill, .TickFrequency = 1, .AutoSize = False}
            Controls.Add(_track)
            HookInner(_track)
            AddHandler _track.ValueChanged, Sub(s, e) If Not Syncing Then SetEditValue(_track.Value)
            Size = New Size(100, 45)
            EditValue = 0
            ApplyProperties()
        End Sub

        Protected Overrides Function CreateProperties() As RepositoryItem
            Return New RepositoryItemTrackBar
        End Function

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public Shadows ReadOnly Property Properties As RepositoryItemTrackBar
            Get
                Return CType(MyBase.Properties, RepositoryItemTrackBar)
            End Get
        End Property

        Public Property Value As Integer
            Get
                Return If(IsNumeric(EditValue), CInt(EditValue), Properties.Minimum)
            End Get
            Set(v As Integer)
                EditValue = v
            End Set
        End Property

        Protected Overrides Sub ApplyProperties()
            If _track Is Nothing Then Return
            _track.Minimum = Math.Min(Properties.Minimum, Properties.Maximum)
            _track.Maximum = Properties.Maximum
            _track.Enabled = Properties.Enabled
            MyBase.ApplyProperties()
        End Sub

        Protected Overrides Sub UpdateDisplayCore()
            If _track IsNot Nothing Then _track.Value = Math.Max(_track.Minimum, Math.Min(_track.Maximum, Value))
        End Sub
    End Class

End Namespace
