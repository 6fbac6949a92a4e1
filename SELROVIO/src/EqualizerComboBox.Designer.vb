<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EqualizerComboBox
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla con l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SvgImageItem1 As DevExpress.XtraEditors.SvgImageItem = New DevExpress.XtraEditors.SvgImageItem("1/0/5")
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EqualizerComboBox))
        Dim SvgImageItem2 As DevExpress.XtraEditors.SvgImageItem = New DevExpress.XtraEditors.SvgImageItem("1/0/5")
        Dim SvgImageItem3 As DevExpress.XtraEditors.SvgImageItem = New DevExpress.XtraEditors.SvgImageItem("1/0/5")
        Dim SvgImageItem4 As DevExpress.XtraEditors.SvgImageItem = New DevExpress.XtraEditors.SvgImageItem("0")
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.VolumeComboBox = New SELROVIO.VolumeComboBox()
        Me.BassSvgImageBox = New DevExpress.XtraEditors.SvgImageBox()
        Me.MidSvgImageBox = New DevExpress.XtraEditors.SvgImageBox()
        Me.TrebleSvgImageBox = New DevExpress.XtraEditors.SvgImageBox()
        Me.VolumeSvgImageBox = New DevExpress.XtraEditors.SvgImageBox()
        Me.tbTreble = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.tbMid = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.tbBass = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblName = New System.Windows.Forms.TextBox()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.layBass = New DevExpress.XtraLayout.LayoutControlItem()
        Me.layMid = New DevExpress.XtraLayout.LayoutControlItem()
        Me.layTreble = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutIconVolume = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutIconTreble = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutIconMid = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutIconBass = New DevExpress.XtraLayout.LayoutControlItem()
        Me.layVolume = New DevExpress.XtraLayout.LayoutControlItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.BassSvgImageBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MidSvgImageBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrebleSvgImageBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VolumeSvgImageBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbTreble.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbMid.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbBass.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layBass, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layMid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layTreble, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutIconVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutIconTreble, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutIconMid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutIconBass, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.AutoScroll = False
        Me.LayoutControl1.Controls.Add(Me.VolumeComboBox)
        Me.LayoutControl1.Controls.Add(Me.BassSvgImageBox)
        Me.LayoutControl1.Controls.Add(Me.MidSvgImageBox)
        Me.LayoutControl1.Controls.Add(Me.TrebleSvgImageBox)
        Me.LayoutControl1.Controls.Add(Me.VolumeSvgImageBox)
        Me.LayoutControl1.Controls.Add(Me.tbTreble)
        Me.LayoutControl1.Controls.Add(Me.tbMid)
        Me.LayoutControl1.Controls.Add(Me.tbBass)
        Me.LayoutControl1.Controls.Add(Me.lblName)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.MaximumSize = New System.Drawing.Size(0, 40)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsView.EnableIndentsInGroupsWithoutBorders = True
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(594, 32)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'VolumeComboBox
        '
        Me.VolumeComboBox.Location = New System.Drawing.Point(251, 9)
        Me.VolumeComboBox.MaximumSize = New System.Drawing.Size(0, 25)
        Me.VolumeComboBox.MinimumSize = New System.Drawing.Size(50, 0)
        Me.VolumeComboBox.Name = "VolumeComboBox"
        Me.VolumeComboBox.SelectedValue = 0
        Me.VolumeComboBox.Size = New System.Drawing.Size(106, 25)
        Me.VolumeComboBox.TabIndex = 16
        '
        'BassSvgImageBox
        '
        SvgImageItem1.Appearance.Normal.FillColor = System.Drawing.Color.Black
        SvgImageItem1.ToolTip = "Bass"
        Me.BassSvgImageBox.CustomizedItems.Add(SvgImageItem1)
        Me.BassSvgImageBox.ImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.BassSvgImageBox.Location = New System.Drawing.Point(389, 5)
        Me.BassSvgImageBox.MinimumSize = New System.Drawing.Size(8, 0)
        Me.BassSvgImageBox.Name = "BassSvgImageBox"
        Me.BassSvgImageBox.ShowToolTips = DevExpress.Utils.DefaultBoolean.[True]
        Me.BassSvgImageBox.Size = New System.Drawing.Size(14, 31)
        Me.BassSvgImageBox.SvgImage = CType(resources.GetObject("BassSvgImageBox.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.BassSvgImageBox.TabIndex = 15
        Me.BassSvgImageBox.Text = "SvgImageBox4"
        '
        'MidSvgImageBox
        '
        SvgImageItem2.Appearance.Normal.FillColor = System.Drawing.Color.Black
        SvgImageItem2.ToolTip = "Mid"
        Me.MidSvgImageBox.CustomizedItems.Add(SvgImageItem2)
        Me.MidSvgImageBox.ImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.MidSvgImageBox.Location = New System.Drawing.Point(508, 5)
        Me.MidSvgImageBox.MinimumSize = New System.Drawing.Size(8, 0)
        Me.MidSvgImageBox.Name = "MidSvgImageBox"
        Me.MidSvgImageBox.ShowToolTips = DevExpress.Utils.DefaultBoolean.[True]
        Me.MidSvgImageBox.Size = New System.Drawing.Size(16, 39)
        Me.MidSvgImageBox.SvgImage = CType(resources.GetObject("MidSvgImageBox.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.MidSvgImageBox.TabIndex = 14
        Me.MidSvgImageBox.Text = "SvgImageBox3"
        '
        'TrebleSvgImageBox
        '
        SvgImageItem3.Appearance.Normal.FillColor = System.Drawing.Color.Black
        SvgImageItem3.ToolTip = "Treble"
        Me.TrebleSvgImageBox.CustomizedItems.Add(SvgImageItem3)
        Me.TrebleSvgImageBox.ImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.TrebleSvgImageBox.Location = New System.Drawing.Point(625, 5)
        Me.TrebleSvgImageBox.MinimumSize = New System.Drawing.Size(8, 0)
        Me.TrebleSvgImageBox.Name = "TrebleSvgImageBox"
        Me.TrebleSvgImageBox.ShowToolTips = DevExpress.Utils.DefaultBoolean.[True]
        Me.TrebleSvgImageBox.Size = New System.Drawing.Size(16, 39)
        Me.TrebleSvgImageBox.SvgImage = CType(resources.GetObject("TrebleSvgImageBox.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.TrebleSvgImageBox.TabIndex = 13
        Me.TrebleSvgImageBox.Text = "SvgImageBox2"
        '
        'VolumeSvgImageBox
        '
        SvgImageItem4.Appearance.Normal.FillColor = System.Drawing.Color.Black
        SvgImageItem4.ToolTip = "Volume"
        Me.VolumeSvgImageBox.CustomizedItems.Add(SvgImageItem4)
        Me.VolumeSvgImageBox.ImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.VolumeSvgImageBox.Location = New System.Drawing.Point(195, 5)
        Me.VolumeSvgImageBox.MaximumSize = New System.Drawing.Size(45, 0)
        Me.VolumeSvgImageBox.MinimumSize = New System.Drawing.Size(35, 0)
        Me.VolumeSvgImageBox.Name = "VolumeSvgImageBox"
        Me.VolumeSvgImageBox.ShowToolTips = DevExpress.Utils.DefaultBoolean.[True]
        Me.VolumeSvgImageBox.Size = New System.Drawing.Size(41, 31)
        Me.VolumeSvgImageBox.SvgImage = CType(resources.GetObject("VolumeSvgImageBox.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.VolumeSvgImageBox.SvgImageColorizationMode = DevExpress.Utils.SvgImageColorizationMode.Colorize
        Me.VolumeSvgImageBox.TabIndex = 10
        Me.VolumeSvgImageBox.Text = "SvgImageBox1"
        '
        'tbTreble
        '
        Me.tbTreble.Location = New System.Drawing.Point(517, 8)
        Me.tbTreble.MinimumSize = New System.Drawing.Size(35, 0)
        Me.tbTreble.Name = "tbTreble"
        Me.tbTreble.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.tbTreble.Properties.Items.AddRange(New Object() {"8", "6", "4", "2", "0", "-2", "-4", "-6", "-8"})
        Me.tbTreble.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.tbTreble.Size = New System.Drawing.Size(73, 22)
        Me.tbTreble.StyleController = Me.LayoutControl1
        Me.tbTreble.TabIndex = 9
        Me.tbTreble.ToolTip = "Treble"
        '
        'tbMid
        '
        Me.tbMid.Location = New System.Drawing.Point(529, 10)
        Me.tbMid.MinimumSize = New System.Drawing.Size(35, 0)
        Me.tbMid.Name = "tbMid"
        Me.tbMid.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.tbMid.Properties.Items.AddRange(New Object() {"8", "6", "4", "2", "0", "-2", "-4", "-6", "-8"})
        Me.tbMid.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.tbMid.Size = New System.Drawing.Size(73, 22)
        Me.tbMid.StyleController = Me.LayoutControl1
        Me.tbMid.TabIndex = 8
        Me.tbMid.ToolTip = "Mid"
        '
        'tbBass
        '
        Me.tbBass.Location = New System.Drawing.Point(411, 10)
        Me.tbBass.MinimumSize = New System.Drawing.Size(35, 0)
        Me.tbBass.Name = "tbBass"
        Me.tbBass.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.tbBass.Properties.Items.AddRange(New Object() {"8", "6", "4", "2", "0", "-2", "-4", "-6", "-8"})
        Me.tbBass.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.tbBass.Size = New System.Drawing.Size(73, 22)
        Me.tbBass.StyleController = Me.LayoutControl1
        Me.tbBass.TabIndex = 6
        Me.tbBass.ToolTip = "Bass"
        '
        'lblName
        '
        Me.lblName.BackColor = System.Drawing.SystemColors.Menu
        Me.lblName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblName.Font = New System.Drawing.Font("Tahoma", 8.75!, System.Drawing.FontStyle.Bold)
        Me.lblName.Location = New System.Drawing.Point(7, 7)
        Me.lblName.Margin = New System.Windows.Forms.Padding(5)
        Me.lblName.Name = "lblName"
        Me.lblName.ReadOnly = True
        Me.lblName.Size = New System.Drawing.Size(178, 31)
        Me.lblName.TabIndex = 4
        '
        'Root
        '
        Me.Root.AppearanceGroup.Font = New System.Drawing.Font("Tahoma", 8.75!)
        Me.Root.AppearanceGroup.ForeColor = System.Drawing.Color.Black
        Me.Root.AppearanceGroup.Options.UseFont = True
        Me.Root.AppearanceGroup.Options.UseForeColor = True
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.GroupStyle = DevExpress.Utils.GroupStyle.Title
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.layBass, Me.layMid, Me.layTreble, Me.LayoutControlItem2, Me.LayoutIconVolume, Me.LayoutIconTreble, Me.LayoutIconMid, Me.LayoutIconBass, Me.layVolume})
        Me.Root.Name = "Root"
        Me.Root.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 2, 2)
        Me.Root.Size = New System.Drawing.Size(594, 39)
        Me.Root.TextVisible = False
        '
        'layBass
        '
        Me.layBass.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.layBass.AppearanceItemCaption.Options.UseFont = True
        Me.layBass.ContentHorzAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.layBass.ContentVertAlignment = DevExpress.Utils.VertAlignment.Center
        Me.layBass.Control = Me.tbBass
        Me.layBass.Location = New System.Drawing.Point(325, 0)
        Me.layBass.MaxSize = New System.Drawing.Size(0, 40)
        Me.layBass.MinSize = New System.Drawing.Size(35, 35)
        Me.layBass.Name = "layBass"
        Me.layBass.OptionsToolTip.IconImmediateToolTip = True
        Me.layBass.OptionsToolTip.IconToolTip = "Bass"
        Me.layBass.OptionsToolTip.ImmediateToolTip = True
        Me.layBass.OptionsToolTip.ToolTip = "Bass"
        Me.layBass.Size = New System.Drawing.Size(77, 35)
        Me.layBass.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.layBass.Text = "bass"
        Me.layBass.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.layBass.TextSize = New System.Drawing.Size(0, 0)
        Me.layBass.TextToControlDistance = 0
        Me.layBass.TextVisible = False
        '
        'layMid
        '
        Me.layMid.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.layMid.AppearanceItemCaption.Options.UseFont = True
        Me.layMid.ContentHorzAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.layMid.ContentVertAlignment = DevExpress.Utils.VertAlignment.Center
        Me.layMid.Control = Me.tbMid
        Me.layMid.Location = New System.Drawing.Point(419, 0)
        Me.layMid.MaxSize = New System.Drawing.Size(0, 40)
        Me.layMid.MinSize = New System.Drawing.Size(35, 35)
        Me.layMid.Name = "layMid"
        Me.layMid.OptionsToolTip.IconImmediateToolTip = True
        Me.layMid.OptionsToolTip.IconToolTip = "Mid"
        Me.layMid.OptionsToolTip.IconToolTipTitle = "Mid"
        Me.layMid.OptionsToolTip.ImmediateToolTip = True
        Me.layMid.OptionsToolTip.ToolTip = "Mid"
        Me.layMid.Size = New System.Drawing.Size(77, 35)
        Me.layMid.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.layMid.Text = "mid"
        Me.layMid.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.layMid.TextSize = New System.Drawing.Size(0, 0)
        Me.layMid.TextToControlDistance = 0
        Me.layMid.TextVisible = False
        '
        'layTreble
        '
        Me.layTreble.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.layTreble.AppearanceItemCaption.Options.UseFont = True
        Me.layTreble.ContentHorzAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.layTreble.ContentVertAlignment = DevExpress.Utils.VertAlignment.Center
        Me.layTreble.Control = Me.tbTreble
        Me.layTreble.Location = New System.Drawing.Point(513, 0)
        Me.layTreble.MaxSize = New System.Drawing.Size(0, 40)
        Me.layTreble.MinSize = New System.Drawing.Size(35, 35)
        Me.layTreble.Name = "layTreble"
        Me.layTreble.OptionsToolTip.IconImmediateToolTip = True
        Me.layTreble.OptionsToolTip.ImmediateToolTip = True
        Me.layTreble.OptionsToolTip.ToolTip = "Treble"
        Me.layTreble.Size = New System.Drawing.Size(77, 35)
        Me.layTreble.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.layTreble.Text = "treble"
        Me.layTreble.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.layTreble.TextSize = New System.Drawing.Size(0, 0)
        Me.layTreble.TextToControlDistance = 0
        Me.layTreble.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.lblName
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem2.MaxSize = New System.Drawing.Size(152, 40)
        Me.LayoutControlItem2.MinSize = New System.Drawing.Size(152, 35)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 5, 5)
        Me.LayoutControlItem2.Size = New System.Drawing.Size(152, 35)
        Me.LayoutControlItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem2.Text = "Equalizer"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutIconVolume
        '
        Me.LayoutIconVolume.Control = Me.VolumeSvgImageBox
        Me.LayoutIconVolume.Location = New System.Drawing.Point(152, 0)
        Me.LayoutIconVolume.MaxSize = New System.Drawing.Size(45, 40)
        Me.LayoutIconVolume.MinSize = New System.Drawing.Size(35, 35)
        Me.LayoutIconVolume.Name = "LayoutIconVolume"
        Me.LayoutIconVolume.OptionsToolTip.IconImmediateToolTip = True
        Me.LayoutIconVolume.OptionsToolTip.ImmediateToolTip = True
        Me.LayoutIconVolume.Size = New System.Drawing.Size(45, 35)
        Me.LayoutIconVolume.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutIconVolume.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutIconVolume.TextVisible = False
        '
        'LayoutIconTreble
        '
        Me.LayoutIconTreble.Control = Me.TrebleSvgImageBox
        Me.LayoutIconTreble.Location = New System.Drawing.Point(496, 0)
        Me.LayoutIconTreble.MaxSize = New System.Drawing.Size(0, 40)
        Me.LayoutIconTreble.MinSize = New System.Drawing.Size(8, 35)
        Me.LayoutIconTreble.Name = "LayoutIconTreble"
        Me.LayoutIconTreble.OptionsToolTip.IconImmediateToolTip = True
        Me.LayoutIconTreble.OptionsToolTip.ImmediateToolTip = True
        Me.LayoutIconTreble.Size = New System.Drawing.Size(17, 35)
        Me.LayoutIconTreble.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutIconTreble.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutIconTreble.TextVisible = False
        '
        'LayoutIconMid
        '
        Me.LayoutIconMid.Control = Me.MidSvgImageBox
        Me.LayoutIconMid.Location = New System.Drawing.Point(402, 0)
        Me.LayoutIconMid.MaxSize = New System.Drawing.Size(0, 40)
        Me.LayoutIconMid.MinSize = New System.Drawing.Size(8, 35)
        Me.LayoutIconMid.Name = "LayoutIconMid"
        Me.LayoutIconMid.OptionsToolTip.IconImmediateToolTip = True
        Me.LayoutIconMid.OptionsToolTip.ImmediateToolTip = True
        Me.LayoutIconMid.Size = New System.Drawing.Size(17, 35)
        Me.LayoutIconMid.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutIconMid.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutIconMid.TextVisible = False
        '
        'LayoutIconBass
        '
        Me.LayoutIconBass.Control = Me.BassSvgImageBox
        Me.LayoutIconBass.Location = New System.Drawing.Point(307, 0)
        Me.LayoutIconBass.MaxSize = New System.Drawing.Size(0, 40)
        Me.LayoutIconBass.MinSize = New System.Drawing.Size(8, 35)
        Me.LayoutIconBass.Name = "LayoutIconBass"
        Me.LayoutIconBass.OptionsToolTip.IconImmediateToolTip = True
        Me.LayoutIconBass.OptionsToolTip.ImmediateToolTip = True
        Me.LayoutIconBass.Size = New System.Drawing.Size(18, 35)
        Me.LayoutIconBass.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutIconBass.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutIconBass.TextVisible = False
        '
        'layVolume
        '
        Me.layVolume.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.layVolume.AppearanceItemCaption.Options.UseFont = True
        Me.layVolume.ContentHorzAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.layVolume.ContentVertAlignment = DevExpress.Utils.VertAlignment.Center
        Me.layVolume.Control = Me.VolumeComboBox
        Me.layVolume.Location = New System.Drawing.Point(197, 0)
        Me.layVolume.MaxSize = New System.Drawing.Size(0, 40)
        Me.layVolume.MinSize = New System.Drawing.Size(50, 35)
        Me.layVolume.Name = "layVolume"
        Me.layVolume.OptionsToolTip.IconImmediateToolTip = True
        Me.layVolume.OptionsToolTip.IconToolTip = "Volume"
        Me.layVolume.OptionsToolTip.ImmediateToolTip = True
        Me.layVolume.OptionsToolTip.ToolTip = "Volume"
        Me.layVolume.OptionsToolTip.ToolTipTitle = "Volume"
        Me.layVolume.Size = New System.Drawing.Size(110, 35)
        Me.layVolume.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.layVolume.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.layVolume.TextSize = New System.Drawing.Size(0, 0)
        Me.layVolume.TextToControlDistance = 0
        Me.layVolume.TextVisible = False
        '
        'EqualizerComboBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.MaximumSize = New System.Drawing.Size(0, 40)
        Me.Name = "EqualizerComboBox"
        Me.Size = New System.Drawing.Size(594, 32)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.BassSvgImageBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MidSvgImageBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrebleSvgImageBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VolumeSvgImageBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbTreble.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbMid.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbBass.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layBass, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layMid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layTreble, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutIconVolume, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutIconTreble, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutIconMid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutIconBass, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layVolume, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lblName As System.Windows.Forms.TextBox
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents tbBass As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents layBass As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents tbMid As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents layMid As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents tbTreble As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents layTreble As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents VolumeSvgImageBox As DevExpress.XtraEditors.SvgImageBox
    Friend WithEvents LayoutIconVolume As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents BassSvgImageBox As DevExpress.XtraEditors.SvgImageBox
    Friend WithEvents MidSvgImageBox As DevExpress.XtraEditors.SvgImageBox
    Friend WithEvents TrebleSvgImageBox As DevExpress.XtraEditors.SvgImageBox
    Friend WithEvents LayoutIconTreble As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutIconMid As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutIconBass As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents VolumeControl As VolumeComboBox
    Friend WithEvents VolumeComboBox As VolumeComboBox
    Friend WithEvents layVolume As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ToolTip1 As ToolTip
End Class
