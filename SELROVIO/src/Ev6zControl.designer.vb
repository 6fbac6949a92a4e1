<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Ev6zControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
   <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                _disposing = True
                RemoveHandler TORVEREX.Translator.CultureChanged, AddressOf OnCultureChanged
                If InputEquilizer1 IsNot Nothing Then
                    RemoveHandler InputEquilizer1.NotifyResize, AddressOf OnNotifyResize
                End If

                If components IsNot Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Ev6zControl))
        Dim ColumnDefinition1 As DevExpress.XtraLayout.ColumnDefinition = New DevExpress.XtraLayout.ColumnDefinition()
        Dim ColumnDefinition2 As DevExpress.XtraLayout.ColumnDefinition = New DevExpress.XtraLayout.ColumnDefinition()
        Dim RowDefinition1 As DevExpress.XtraLayout.RowDefinition = New DevExpress.XtraLayout.RowDefinition()
        Me.mnuSLOT = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.slotMOD = New System.Windows.Forms.ToolStripMenuItem()
        Me.slotDEL = New System.Windows.Forms.ToolStripMenuItem()
        Me.slotZACA = New System.Windows.Forms.ToolStripMenuItem()
        Me.slotZACAB = New System.Windows.Forms.ToolStripMenuItem()
        Me.slotMML = New System.Windows.Forms.ToolStripMenuItem()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.Ev6Picture = New System.Windows.Forms.PictureBox()
        Me.InputEquilizer1 = New SELROVIO.InputEquilizer()
        Me.SeparatorControl5 = New DevExpress.XtraEditors.SeparatorControl()
        Me.cmbPMS544 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.clbTermianlSettings = New DevExpress.XtraEditors.CheckedListBoxControl()
        Me.ckGpi = New DevExpress.XtraEditors.CheckEdit()
        Me.ckShare = New DevExpress.XtraEditors.CheckEdit()
        Me.lblName = New System.Windows.Forms.TextBox()
        Me.ckSpare = New DevExpress.XtraEditors.CheckEdit()
        Me.AddNote = New DevExpress.XtraEditors.PictureEdit()
        Me.CkSmartVolume = New DevExpress.XtraEditors.CheckEdit()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.layMatrixName = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem9 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.layPMS544 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlGroupInputs = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.layInputEquilizer = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.mnuSLOT.SuspendLayout()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.Ev6Picture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SeparatorControl5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbPMS544.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.clbTermianlSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckGpi.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckShare.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckSpare.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AddNote.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CkSmartVolume.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layMatrixName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layPMS544, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroupInputs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layInputEquilizer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mnuSLOT
        '
        Me.mnuSLOT.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.mnuSLOT.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.slotMOD, Me.slotDEL, Me.slotZACA, Me.slotZACAB, Me.slotMML})
        Me.mnuSLOT.Name = "mnuSLOT"
        Me.mnuSLOT.Size = New System.Drawing.Size(130, 124)
        '
        'slotMOD
        '
        Me.slotMOD.Name = "slotMOD"
        Me.slotMOD.Size = New System.Drawing.Size(129, 24)
        '
        'slotDEL
        '
        Me.slotDEL.Name = "slotDEL"
        Me.slotDEL.Size = New System.Drawing.Size(129, 24)
        '
        'slotZACA
        '
        Me.slotZACA.Name = "slotZACA"
        Me.slotZACA.Size = New System.Drawing.Size(129, 24)
        Me.slotZACA.Text = "ZAC A"
        '
        'slotZACAB
        '
        Me.slotZACAB.Name = "slotZACAB"
        Me.slotZACAB.Size = New System.Drawing.Size(129, 24)
        Me.slotZACAB.Text = "ZAC AB"
        '
        'slotMML
        '
        Me.slotMML.Name = "slotMML"
        Me.slotMML.Size = New System.Drawing.Size(129, 24)
        Me.slotMML.Text = "MML"
        '
        'LayoutControl1
        '
        Me.LayoutControl1.AutoScroll = False
        Me.LayoutControl1.AutoSize = True
        Me.LayoutControl1.Controls.Add(Me.Ev6Picture)
        Me.LayoutControl1.Controls.Add(Me.InputEquilizer1)
        Me.LayoutControl1.Controls.Add(Me.SeparatorControl5)
        Me.LayoutControl1.Controls.Add(Me.cmbPMS544)
        Me.LayoutControl1.Controls.Add(Me.clbTermianlSettings)
        Me.LayoutControl1.Controls.Add(Me.ckGpi)
        Me.LayoutControl1.Controls.Add(Me.ckShare)
        Me.LayoutControl1.Controls.Add(Me.lblName)
        Me.LayoutControl1.Controls.Add(Me.ckSpare)
        Me.LayoutControl1.Controls.Add(Me.AddNote)
        Me.LayoutControl1.Controls.Add(Me.CkSmartVolume)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(1593, 325)
        Me.LayoutControl1.TabIndex = 29
        Me.LayoutControl1.Text = " "
        '
        'Ev6Picture
        '
        Me.Ev6Picture.BackColor = System.Drawing.Color.Transparent
        Me.Ev6Picture.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Ev6Picture.ContextMenuStrip = Me.mnuSLOT
        Me.Ev6Picture.Location = New System.Drawing.Point(17, 17)
        Me.Ev6Picture.Name = "Ev6Picture"
        Me.Ev6Picture.Size = New System.Drawing.Size(148, 119)
        Me.Ev6Picture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.Ev6Picture.TabIndex = 43
        Me.Ev6Picture.TabStop = False
        '
        'InputEquilizer1
        '
        Me.InputEquilizer1.Location = New System.Drawing.Point(14, 144)
        Me.InputEquilizer1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.InputEquilizer1.Name = "InputEquilizer1"
        Me.InputEquilizer1.Size = New System.Drawing.Size(1565, 157)
        Me.InputEquilizer1.TabIndex = 42
        '
        'SeparatorControl5
        '
        Me.SeparatorControl5.LineAlignment = DevExpress.XtraEditors.Alignment.Near
        Me.SeparatorControl5.LineColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.SeparatorControl5.LineThickness = 2
        Me.SeparatorControl5.Location = New System.Drawing.Point(169, 66)
        Me.SeparatorControl5.MaximumSize = New System.Drawing.Size(0, 3)
        Me.SeparatorControl5.Name = "SeparatorControl5"
        Me.SeparatorControl5.Padding = New System.Windows.Forms.Padding(0)
        Me.SeparatorControl5.Size = New System.Drawing.Size(1407, 3)
        Me.SeparatorControl5.TabIndex = 40
        '
        'cmbPMS544
        '
        Me.cmbPMS544.Location = New System.Drawing.Point(1218, 79)
        Me.cmbPMS544.Name = "cmbPMS544"
        Me.cmbPMS544.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbPMS544.Properties.TextEditStyle = CType(2, DevExpress.XtraEditors.Controls.TextEditStyles)
        Me.cmbPMS544.Size = New System.Drawing.Size(358, 22)
        Me.cmbPMS544.StyleController = Me.LayoutControl1
        Me.cmbPMS544.TabIndex = 27
        '
        'clbTermianlSettings
        '
        Me.clbTermianlSettings.Appearance.BackColor = System.Drawing.SystemColors.Menu
        Me.clbTermianlSettings.Appearance.Options.UseBackColor = True
        Me.clbTermianlSettings.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.clbTermianlSettings.CheckMode = DevExpress.XtraEditors.CheckMode.[Single]
        Me.clbTermianlSettings.CheckOnClick = True
        Me.clbTermianlSettings.CheckStyle = CType(-1, DevExpress.XtraEditors.Controls.CheckStyles)
        Me.clbTermianlSettings.HotTrackSelectMode = CType(1, DevExpress.XtraEditors.HotTrackSelectMode)
        Me.clbTermianlSettings.Items.AddRange(New DevExpress.XtraEditors.Controls.CheckedListBoxItem() {New DevExpress.XtraEditors.Controls.CheckedListBoxItem(Nothing, "Supervisor"), New DevExpress.XtraEditors.Controls.CheckedListBoxItem(Nothing, "Smart UPS"), New DevExpress.XtraEditors.Controls.CheckedListBoxItem(Nothing, "PM544"), New DevExpress.XtraEditors.Controls.CheckedListBoxItem(Nothing, "PM544 Smart")})
        Me.clbTermianlSettings.Location = New System.Drawing.Point(306, 79)
        Me.clbTermianlSettings.MultiColumn = True
        Me.clbTermianlSettings.Name = "clbTermianlSettings"
        Me.clbTermianlSettings.Size = New System.Drawing.Size(773, 25)
        Me.clbTermianlSettings.StyleController = Me.LayoutControl1
        Me.clbTermianlSettings.TabIndex = 26
        '
        'ckGpi
        '
        Me.ckGpi.EditValue = True
        Me.ckGpi.Location = New System.Drawing.Point(808, 108)
        Me.ckGpi.Name = "ckGpi"
        Me.ckGpi.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckGpi.Properties.Appearance.Options.UseFont = True
        Me.ckGpi.Properties.Caption = "Playback message after speaker"
        Me.ckGpi.Properties.CheckBoxOptions.Style = CType(14, DevExpress.XtraEditors.Controls.CheckBoxStyle)
        Me.ckGpi.Properties.CheckBoxOptions.SvgColorChecked = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(112, Byte), Integer))
        Me.ckGpi.Properties.CheckBoxOptions.SvgColorUnchecked = System.Drawing.Color.Gray
        Me.ckGpi.Size = New System.Drawing.Size(324, 26)
        Me.ckGpi.StyleController = Me.LayoutControl1
        Me.ckGpi.TabIndex = 25
        '
        'ckShare
        '
        Me.ckShare.Enabled = False
        Me.ckShare.Location = New System.Drawing.Point(543, 108)
        Me.ckShare.Name = "ckShare"
        Me.ckShare.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckShare.Properties.Appearance.Options.UseFont = True
        Me.ckShare.Properties.Caption = "Use shared amplifier"
        Me.ckShare.Properties.CheckBoxOptions.Style = CType(14, DevExpress.XtraEditors.Controls.CheckBoxStyle)
        Me.ckShare.Properties.CheckBoxOptions.SvgColorChecked = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(112, Byte), Integer))
        Me.ckShare.Properties.CheckBoxOptions.SvgColorUnchecked = System.Drawing.Color.Gray
        Me.ckShare.Size = New System.Drawing.Size(261, 26)
        Me.ckShare.StyleController = Me.LayoutControl1
        Me.ckShare.TabIndex = 9
        '
        'lblName
        '
        Me.lblName.BackColor = System.Drawing.Color.White
        Me.lblName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblName.Location = New System.Drawing.Point(169, 37)
        Me.lblName.MaxLength = 10
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(1378, 25)
        Me.lblName.TabIndex = 24
        '
        'ckSpare
        '
        Me.ckSpare.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ckSpare.Location = New System.Drawing.Point(169, 108)
        Me.ckSpare.Name = "ckSpare"
        Me.ckSpare.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckSpare.Properties.Appearance.Options.UseFont = True
        Me.ckSpare.Properties.Appearance.Options.UseTextOptions = True
        Me.ckSpare.Properties.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.ckSpare.Properties.Caption = "Enable Spare amplifier"
        Me.ckSpare.Properties.CheckBoxOptions.Style = CType(14, DevExpress.XtraEditors.Controls.CheckBoxStyle)
        Me.ckSpare.Properties.CheckBoxOptions.SvgColorChecked = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(112, Byte), Integer))
        Me.ckSpare.Properties.CheckBoxOptions.SvgColorUnchecked = System.Drawing.Color.Gray
        Me.ckSpare.Size = New System.Drawing.Size(370, 26)
        Me.ckSpare.StyleController = Me.LayoutControl1
        Me.ckSpare.TabIndex = 7
        '
        'AddNote
        '
        Me.AddNote.EditValue = resources.GetObject("AddNote.EditValue")
        Me.AddNote.Location = New System.Drawing.Point(1551, 17)
        Me.AddNote.Name = "AddNote"
        Me.AddNote.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.AddNote.Properties.Appearance.Options.UseBackColor = True
        Me.AddNote.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.AddNote.Properties.PictureAlignment = System.Drawing.ContentAlignment.BottomCenter
        Me.AddNote.Properties.ShowCameraMenuItem = DevExpress.XtraEditors.Controls.CameraMenuItemVisibility.Auto
        Me.AddNote.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
        Me.AddNote.Size = New System.Drawing.Size(25, 45)
        Me.AddNote.StyleController = Me.LayoutControl1
        Me.AddNote.TabIndex = 45
        '
        'CkSmartVolume
        '
        Me.CkSmartVolume.EditValue = True
        Me.CkSmartVolume.Location = New System.Drawing.Point(1136, 108)
        Me.CkSmartVolume.Name = "CkSmartVolume"
        Me.CkSmartVolume.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CkSmartVolume.Properties.Appearance.Options.UseFont = True
        Me.CkSmartVolume.Properties.Caption = "Smart battery volume"
        Me.CkSmartVolume.Properties.CheckBoxOptions.Style = CType(14, DevExpress.XtraEditors.Controls.CheckBoxStyle)
        Me.CkSmartVolume.Properties.CheckBoxOptions.SvgColorChecked = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(112, Byte), Integer))
        Me.CkSmartVolume.Properties.CheckBoxOptions.SvgColorUnchecked = System.Drawing.Color.Gray
        Me.CkSmartVolume.Size = New System.Drawing.Size(440, 26)
        Me.CkSmartVolume.StyleController = Me.LayoutControl1
        Me.CkSmartVolume.TabIndex = 46
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlGroup1, Me.LayoutControlGroupInputs, Me.layInputEquilizer, Me.EmptySpaceItem1})
        Me.Root.Name = "Root"
        Me.Root.Padding = New DevExpress.XtraLayout.Utils.Padding(12, 12, 12, 12)
        Me.Root.Size = New System.Drawing.Size(1593, 325)
        Me.Root.TextVisible = False
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.AppearanceGroup.BorderColor = System.Drawing.Color.Transparent
        Me.LayoutControlGroup1.AppearanceGroup.Options.UseBorderColor = True
        Me.LayoutControlGroup1.AppearanceGroup.Options.UseTextOptions = True
        Me.LayoutControlGroup1.AppearanceGroup.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.LayoutControlGroup1.AppearanceItemCaption.Options.UseTextOptions = True
        Me.LayoutControlGroup1.AppearanceItemCaption.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.layMatrixName, Me.LayoutControlItem9, Me.LayoutControlItem8, Me.layPMS544, Me.LayoutControlItem6, Me.LayoutControlItem7, Me.LayoutControlItem5, Me.LayoutControlItem1, Me.LayoutControlItem3, Me.LayoutControlItem4})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(1569, 129)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'layMatrixName
        '
        Me.layMatrixName.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.layMatrixName.AppearanceItemCaption.Options.UseFont = True
        Me.layMatrixName.Control = Me.lblName
        Me.layMatrixName.Location = New System.Drawing.Point(152, 0)
        Me.layMatrixName.MaxSize = New System.Drawing.Size(0, 49)
        Me.layMatrixName.MinSize = New System.Drawing.Size(124, 49)
        Me.layMatrixName.Name = "layMatrixName"
        Me.layMatrixName.Size = New System.Drawing.Size(1382, 49)
        Me.layMatrixName.SizeConstraintsType = CType(2, DevExpress.XtraLayout.SizeConstraintsType)
        Me.layMatrixName.Text = "Matrix name"
        Me.layMatrixName.TextLocation = CType(3, DevExpress.Utils.Locations)
        Me.layMatrixName.TextSize = New System.Drawing.Size(123, 17)
        '
        'LayoutControlItem9
        '
        Me.LayoutControlItem9.Control = Me.SeparatorControl5
        Me.LayoutControlItem9.Location = New System.Drawing.Point(152, 49)
        Me.LayoutControlItem9.MaxSize = New System.Drawing.Size(0, 13)
        Me.LayoutControlItem9.MinSize = New System.Drawing.Size(28, 13)
        Me.LayoutControlItem9.Name = "LayoutControlItem9"
        Me.LayoutControlItem9.Size = New System.Drawing.Size(1411, 13)
        Me.LayoutControlItem9.SizeConstraintsType = CType(2, DevExpress.XtraLayout.SizeConstraintsType)
        Me.LayoutControlItem9.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem9.TextVisible = False
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.75!, System.Drawing.FontStyle.Bold)
        Me.LayoutControlItem8.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem8.Control = Me.clbTermianlSettings
        Me.LayoutControlItem8.Location = New System.Drawing.Point(152, 62)
        Me.LayoutControlItem8.MaxSize = New System.Drawing.Size(0, 29)
        Me.LayoutControlItem8.MinSize = New System.Drawing.Size(194, 29)
        Me.LayoutControlItem8.Name = "LayoutControlItem8"
        Me.LayoutControlItem8.Size = New System.Drawing.Size(914, 29)
        Me.LayoutControlItem8.SizeConstraintsType = CType(2, DevExpress.XtraLayout.SizeConstraintsType)
        Me.LayoutControlItem8.Text = "Terminal Settings"
        Me.LayoutControlItem8.TextAlignMode = CType(1, DevExpress.XtraLayout.TextAlignModeItem)
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(132, 18)
        Me.LayoutControlItem8.TextToControlDistance = 5
        '
        'layPMS544
        '
        Me.layPMS544.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.75!, System.Drawing.FontStyle.Bold)
        Me.layPMS544.AppearanceItemCaption.Options.UseFont = True
        Me.layPMS544.Control = Me.cmbPMS544
        Me.layPMS544.Location = New System.Drawing.Point(1066, 62)
        Me.layPMS544.Name = "layPMS544"
        Me.layPMS544.Size = New System.Drawing.Size(497, 29)
        Me.layPMS544.Text = "PMS544 number"
        Me.layPMS544.TextSize = New System.Drawing.Size(123, 18)
        Me.layPMS544.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.AppearanceItemCaption.Options.UseTextOptions = True
        Me.LayoutControlItem6.AppearanceItemCaption.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.LayoutControlItem6.Control = Me.ckSpare
        Me.LayoutControlItem6.Location = New System.Drawing.Point(152, 91)
        Me.LayoutControlItem6.MinSize = New System.Drawing.Size(196, 32)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(374, 32)
        Me.LayoutControlItem6.SizeConstraintsType = CType(2, DevExpress.XtraLayout.SizeConstraintsType)
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextVisible = False
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.Control = Me.ckShare
        Me.LayoutControlItem7.Location = New System.Drawing.Point(526, 91)
        Me.LayoutControlItem7.Name = "LayoutControlItem7"
        Me.LayoutControlItem7.Size = New System.Drawing.Size(265, 32)
        Me.LayoutControlItem7.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem7.TextVisible = False
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.ckGpi
        Me.LayoutControlItem5.Location = New System.Drawing.Point(791, 91)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(328, 32)
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.Ev6Picture
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(152, 123)
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.AddNote
        Me.LayoutControlItem3.Location = New System.Drawing.Point(1534, 0)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(29, 49)
        Me.LayoutControlItem3.Text = " "
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.CkSmartVolume
        Me.LayoutControlItem4.Location = New System.Drawing.Point(1119, 91)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(444, 32)
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextVisible = False
        '
        'LayoutControlGroupInputs
        '
        Me.LayoutControlGroupInputs.CustomizationFormText = "Inputs settings"
        Me.LayoutControlGroupInputs.ExpandButtonVisible = True
        Me.LayoutControlGroupInputs.GroupBordersVisible = False
        Me.LayoutControlGroupInputs.GroupStyle = CType(3, DevExpress.Utils.GroupStyle)
        Me.LayoutControlGroupInputs.LayoutMode = DevExpress.XtraLayout.Utils.LayoutMode.Table
        Me.LayoutControlGroupInputs.Location = New System.Drawing.Point(0, 129)
        Me.LayoutControlGroupInputs.Name = "LayoutControlGroupInputs"
        Me.LayoutControlGroupInputs.OptionsItemText.TextToControlDistance = 3
        Me.LayoutControlGroupInputs.OptionsTableLayoutGroup.AutoSizeDefaultDefinitionLength = 1
        ColumnDefinition1.SizeType = System.Windows.Forms.SizeType.Percent
        ColumnDefinition1.Width = 50.0R
        ColumnDefinition2.SizeType = System.Windows.Forms.SizeType.Percent
        ColumnDefinition2.Width = 50.0R
        Me.LayoutControlGroupInputs.OptionsTableLayoutGroup.ColumnDefinitions.AddRange(New DevExpress.XtraLayout.ColumnDefinition() {ColumnDefinition1, ColumnDefinition2})
        RowDefinition1.Height = 100.0R
        RowDefinition1.SizeType = System.Windows.Forms.SizeType.Percent
        Me.LayoutControlGroupInputs.OptionsTableLayoutGroup.RowDefinitions.AddRange(New DevExpress.XtraLayout.RowDefinition() {RowDefinition1})
        Me.LayoutControlGroupInputs.OptionsTableLayoutGroup.ShrinkEmptyAutoSizeDefinition = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroupInputs.Padding = New DevExpress.XtraLayout.Utils.Padding(12, 12, 12, 12)
        Me.LayoutControlGroupInputs.Size = New System.Drawing.Size(1569, 1)
        Me.LayoutControlGroupInputs.Text = "Inputs settings"
        '
        'layInputEquilizer
        '
        Me.layInputEquilizer.Control = Me.InputEquilizer1
        Me.layInputEquilizer.Location = New System.Drawing.Point(0, 130)
        Me.layInputEquilizer.Name = "layInputEquilizer"
        Me.layInputEquilizer.Size = New System.Drawing.Size(1569, 161)
        Me.layInputEquilizer.TextSize = New System.Drawing.Size(0, 0)
        Me.layInputEquilizer.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(0, 291)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(1569, 10)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'Ev6zControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.LayoutControl1)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "Ev6zControl"
        Me.Size = New System.Drawing.Size(1593, 950)
        Me.mnuSLOT.ResumeLayout(False)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.Ev6Picture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SeparatorControl5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbPMS544.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.clbTermianlSettings, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckGpi.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckShare.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckSpare.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AddNote.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CkSmartVolume.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layMatrixName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layPMS544, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroupInputs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layInputEquilizer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents mnuSLOT As ContextMenuStrip
    Friend WithEvents slotMOD As ToolStripMenuItem
    Friend WithEvents slotDEL As ToolStripMenuItem
    Friend WithEvents ckSpare As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ckShare As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents slotZACA As ToolStripMenuItem
    Friend WithEvents slotZACAB As ToolStripMenuItem
    Friend WithEvents slotMML As ToolStripMenuItem
    Friend WithEvents lblName As TextBox
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents layMatrixName As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem7 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ckGpi As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents clbTermianlSettings As DevExpress.XtraEditors.CheckedListBoxControl
    Friend WithEvents LayoutControlItem8 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents cmbPMS544 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents layPMS544 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents SeparatorControl5 As DevExpress.XtraEditors.SeparatorControl
    Friend WithEvents LayoutControlItem9 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlGroupInputs As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents InputEquilizer1 As InputEquilizer
    Friend WithEvents layInputEquilizer As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents Ev6Picture As PictureBox
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents AddNote As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents CkSmartVolume As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
End Class
