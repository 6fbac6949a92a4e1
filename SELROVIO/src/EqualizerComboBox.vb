Imports TORVEREX


''' <summary>
''' Shows one channel: its name, a volume picker that has a MUTE entry, and three tone pickers whose
''' fixed items run from 8 down to -8 in steps of 2.
''' </summary>
Public Class EqualizerComboBox
    Implements ILocalizable
    ''' <summary>
    ''' Volume is exchanged as an integer, with -72 standing for the MUTE entry in both directions:
    ''' reading MUTE returns -72, and writing -72 selects MUTE.
    ''' </summary>
    Public Property Volume As Integer
        Get
            ' In design mode the getter returns 0 and the setter does nothing, so the designer
            ' never touches the inner editor.
            If DesignMode Then
                Return 0
            End If
            Dim vol As String
            If Not VolumeComboBox.VolumeComboBoxEdit.EditValue Is Nothing Then
                vol = VolumeComboBox.VolumeComboBoxEdit.EditValue.ToString()
            End If

            ' When EditValue is Nothing, vol stays Nothing and is not equal to "MUTE", so the
            ' numeric branch runs.
            If vol = "MUTE" Then
                Return -72
            Else
                Return VolumeComboBox.VolumeComboBoxEdit.EditValue
            End If
        End Get
        Set(value As Integer)
            If DesignMode Then
                Return
            End If
            If value = -72 Then
                VolumeComboBox.VolumeComboBoxEdit.EditValue = "MUTE"
            Else
                VolumeComboBox.VolumeComboBoxEdit.EditValue = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The getters convert the selected string item, for example "-4", to an Integer; the setters
    ''' write the integer straight into EditValue.
    ''' </summary>
    Public Property Bass As Integer
        Get
            Return tbBass.SelectedItem
        End Get
        Set(value As Integer)
            tbBass.EditValue = value
        End Set
    End Property
    Public Property Mid As Integer
        Get
            Return tbMid.SelectedItem
        End Get
        Set(value As Integer)
            tbMid.EditValue = value
        End Set
    End Property
    Public Property Treble As Integer
        Get
            Return tbTreble.SelectedItem
        End Get
        Set(value As Integer)
            tbTreble.EditValue = value
        End Set
    End Property
    ''' <summary>
    ''' InitializeComponent must run first, because Localize writes to layout items it creates.
    ''' </summary>
    Public Sub New()

        InitializeComponent()
        ' Localize is called once now and again on every culture change.
        AddHandler Translator.CultureChanged, AddressOf OnCultureChanged
        AddHandler Me.Disposed, Sub(s, e) RemoveHandler Translator.CultureChanged, AddressOf OnCultureChanged
        Localize()

        ' Add any initialization after the InitializeComponent() call.
        AddHandler VolumeComboBox.MuteSelected, AddressOf OnMuteSelected
        AddHandler VolumeComboBox.NoMuteSelected, AddressOf OnNoMuteSelected

    End Sub

    Private Sub OnCultureChanged()
        Localize()
    End Sub
    ''' <summary>
    ''' visibilty is a bit mask: 8 is volume, 4 bass, 2 mid and 1 treble, and the default 15 shows
    ''' all four. For example, 12 shows volume and bass, while mid and treble are hidden and set to
    ''' 0.
    ''' </summary>
    Public Sub Setup(vol As Integer, bass As Integer, mid As Integer, treb As Integer, text As String, Optional visibilty As Byte = 15)

        If (visibilty And 8) = 8 Then
            layVolume.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            LayoutIconVolume.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            Volume = vol
        Else
            layVolume.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            LayoutIconVolume.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            ' A hidden control is still given a value, so getEQ reports 0 for it instead of
            ' whatever was left over.
            Volume = 0
        End If

        If (visibilty And 4) = 4 Then
            layBass.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            LayoutIconBass.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            Me.Bass = bass
        Else
            layBass.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            LayoutIconBass.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            Me.Bass = 0
            ' Hiding a tone band also sets its table-layout column width to 0.
            Root.OptionsTableLayoutGroup.ColumnDefinitions(2).Width = 0
        End If

        If (visibilty And 2) = 2 Then
            layMid.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            LayoutIconMid.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            Me.Mid = mid
        Else
            layMid.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            LayoutIconMid.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            Me.Mid = 0
            Root.OptionsTableLayoutGroup.ColumnDefinitions(3).Width = 0
        End If

        If (visibilty And 1) = 1 Then
            layTreble.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            LayoutIconTreble.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            Treble = treb
        Else
            layTreble.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            LayoutIconTreble.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            Treble = 0
            Root.OptionsTableLayoutGroup.ColumnDefinitions(4).Width = 0
        End If

        ' The caption is set after Localize has run in the constructor. A later culture change
        ' calls Localize again, which shows this caption localized.
        caption = text
        lblName.Text = text
        lblName.TextAlign = HorizontalAlignment.Left
        lblName.Font = New Font(lblName.Font.FontFamily, 8.75, FontStyle.Bold)
        Me.Text = text
        LayoutControl1.Refresh()
    End Sub


    ''' <summary>
    ''' The tooltip text and colors are the same here as in OnNoMuteSelected; only the icon image
    ''' differs.
    ''' </summary>
    Private Sub OnMuteSelected(sender As Object, e As EventArgs)
        VolumeSvgImageBox.SvgImage = My.Resources.GlobalResources.volume_off
        VolumeSvgImageBox.SvgImageColorizationMode = DevExpress.Utils.SvgImageColorizationMode.Colorize
        VolumeSvgImageBox.ItemAppearance.Normal.FillColor = Color.Black
        ToolTip1.SetToolTip(VolumeSvgImageBox, "Volume")
        ToolTip1.BackColor = Color.White
        ToolTip1.ForeColor = Color.Black
        ToolTip1.IsBalloon = False

    End Sub

    Private Sub OnNoMuteSelected(sender As Object, e As EventArgs)
        VolumeSvgImageBox.SvgImage = My.Resources.GlobalResources.volume_up
        VolumeSvgImageBox.SvgImageColorizationMode = DevExpress.Utils.SvgImageColorizationMode.Colorize
        VolumeSvgImageBox.ItemAppearance.Normal.FillColor = Color.Black
        ToolTip1.SetToolTip(VolumeSvgImageBox, "Volume")
        ToolTip1.BackColor = Color.White
        ToolTip1.ForeColor = Color.Black
        ToolTip1.IsBalloon = False

    End Sub

    ''' <summary>
    ''' Reused on every getEQ call.
    ''' </summary>
    Private eq As Types.audioBUS
    ''' <summary>
    ''' Caption of the name box: "Equalizer" until Setup gives the control its own.
    ''' </summary>
    Private caption As String = "Equalizer"
    ''' <summary>
    ''' Reads the four properties, so MUTE comes back as -72 and hidden bands come back as the 0
    ''' that Setup wrote.
    ''' </summary>
    Public Function getEQ() As Types.audioBUS
        eq.vol = Volume
        eq.bass = Bass
        eq.mid = Mid
        eq.treb = Treble
        Return eq
    End Function

    ''' <summary>
    ''' Changes only captions and the name box; the selected values are left as they are.
    ''' </summary>
    Public Sub Localize() Implements ILocalizable.Localize
        layVolume.Text = "Volume".Localize()
        layBass.Text = "bass".Localize()
        layMid.Text = "mid".Localize()
        layTreble.Text = "treble".Localize()
        lblName.Text = caption.Localize()
    End Sub

    Private Sub EqualizerComboBox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Turned off at load so the operator cannot rearrange the layout items at run time.
        LayoutControl1.AllowCustomization = False
    End Sub
End Class
