Imports TORVEREX

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ZacControl
	Inherits DevExpress.XtraEditors.XtraUserControl

	'Component overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing Then
				RemoveHandler Translator.CultureChanged, AddressOf OnCultureChanged
				If MusicEquilazer IsNot Nothing Then
					RemoveHandler MusicEquilazer.NofityEnableChanged, AddressOf OnMusicEnableChanged
				End If
				If _contactOutput1 IsNot Nothing Then
					RemoveHandler _contactOutput1.LocalMiuSelected, AddressOf UpdateContactOutput
					_contactOutput1.Dispose()
					_contactOutput1 = Nothing
				End If
				If _contactOutput2 IsNot Nothing Then
					RemoveHandler _contactOutput2.LocalMiuSelected, AddressOf UpdateContactOutput
					_contactOutput2.Dispose()
					_contactOutput2 = Nothing
				End If
				If ZacPicture IsNot Nothing AndAlso ZacPicture.Image IsNot Nothing Then
					ZacPicture.Image.Dispose()
					ZacPicture.Image = Nothing
				End If
				If components IsNot Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer. 
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ZacControl))
		Dim ColumnDefinition1 As DevExpress.XtraLayout.ColumnDefinition = New DevExpress.XtraLayout.ColumnDefinition()
		Dim ColumnDefinition2 As DevExpress.XtraLayout.ColumnDefinition = New DevExpress.XtraLayout.ColumnDefinition()
		Dim RowDefinition1 As DevExpress.XtraLayout.RowDefinition = New DevExpress.XtraLayout.RowDefinition()
		Me.ZAC_BUS = New System.Windows.Forms.TextBox()
		Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.comboBox = New DevExpress.XtraEditors.ComboBoxEdit()
		Me.addressBookLabel = New System.Windows.Forms.Label()
		Me.ZacPicture = New System.Windows.Forms.PictureBox()
		Me.ckAdjustVolume = New DevExpress.XtraEditors.CheckedListBoxControl()
		Me.ckEnabledMZv2 = New DevExpress.XtraEditors.CheckEdit()
		Me.ckEnabledControlSecondLine = New DevExpress.XtraEditors.CheckEdit()
		Me.ckEnableLine = New DevExpress.XtraEditors.CheckEdit()
		Me.ckEnableSecondLine = New DevExpress.XtraEditors.CheckEdit()
		Me.Equalizer = New SELROVIO.EqualizerComboBox()
		Me.MusicEquilazer = New SELROVIO.MusicEquilazer()
		Me.ckEnableAmp = New DevExpress.XtraEditors.CheckEdit()
		Me.ZacInfo1 = New SELROVIO.ZacInfo()
		Me.HardwareSetup = New SELROVIO.HardwareSetup()
		Me.NoteAdd = New DevExpress.XtraEditors.PictureEdit()
		Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
		Me.layHardware = New DevExpress.XtraLayout.LayoutControlItem()
		Me.layMusic = New DevExpress.XtraLayout.LayoutControlItem()
		Me.LayoutControlGroupAudio = New DevExpress.XtraLayout.LayoutControlGroup()
		Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
		Me.LayoutControlGroupInputs = New DevExpress.XtraLayout.LayoutControlGroup()
		Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
		Me.layAmpliLineControl = New DevExpress.XtraLayout.LayoutControlItem()
		Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
		Me.layEnableMZv2 = New DevExpress.XtraLayout.LayoutControlItem()
		Me.layEnableSecondLine = New DevExpress.XtraLayout.LayoutControlItem()
		Me.layEnabledControlSecondLine = New DevExpress.XtraLayout.LayoutControlItem()
		Me.laySelfAdjuctVolume = New DevExpress.XtraLayout.LayoutControlItem()
		Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
		Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
		Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
		Me.LayoutControlGroup2 = New DevExpress.XtraLayout.LayoutControlGroup()
		Me.layZacInfo = New DevExpress.XtraLayout.LayoutControlItem()
		Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
		Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem()
		Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
		Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
		Me.layControlSecondLine = New DevExpress.XtraLayout.LayoutControlGroup()
		CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.LayoutControl1.SuspendLayout()
		CType(Me.comboBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.ZacPicture, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.ckAdjustVolume, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.ckEnabledMZv2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.ckEnabledControlSecondLine.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.ckEnableLine.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.ckEnableSecondLine.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.ckEnableAmp.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.NoteAdd.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.layHardware, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.layMusic, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.LayoutControlGroupAudio, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.LayoutControlGroupInputs, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.layAmpliLineControl, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.layEnableMZv2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.layEnableSecondLine, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.layEnabledControlSecondLine, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.laySelfAdjuctVolume, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.layZacInfo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.layControlSecondLine, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'ZAC_BUS
		'
		Me.ZAC_BUS.Enabled = False
		Me.ZAC_BUS.Location = New System.Drawing.Point(18, 33)
		Me.ZAC_BUS.Name = "ZAC_BUS"
		Me.ZAC_BUS.Size = New System.Drawing.Size(76, 22)
		Me.ZAC_BUS.TabIndex = 3
		'
		'LayoutControl1
		'
		Me.LayoutControl1.AutoSize = True
		Me.LayoutControl1.Controls.Add(Me.Label1)
		Me.LayoutControl1.Controls.Add(Me.comboBox)
		Me.LayoutControl1.Controls.Add(Me.addressBookLabel)
		Me.LayoutControl1.Controls.Add(Me.ZacPicture)
		Me.LayoutControl1.Controls.Add(Me.ckAdjustVolume)
		Me.LayoutControl1.Controls.Add(Me.ckEnabledMZv2)
		Me.LayoutControl1.Controls.Add(Me.ckEnabledControlSecondLine)
		Me.LayoutControl1.Controls.Add(Me.ckEnableLine)
		Me.LayoutControl1.Controls.Add(Me.ckEnableSecondLine)
		Me.LayoutControl1.Controls.Add(Me.Equalizer)
		Me.LayoutControl1.Controls.Add(Me.MusicEquilazer)
		Me.LayoutControl1.Controls.Add(Me.ckEnableAmp)
		Me.LayoutControl1.Controls.Add(Me.ZacInfo1)
		Me.LayoutControl1.Controls.Add(Me.HardwareSetup)
		Me.LayoutControl1.Controls.Add(Me.NoteAdd)
		Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Top
		Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
		Me.LayoutControl1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.LayoutControl1.Name = "LayoutControl1"
		Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Nullable(Of System.Drawing.Rectangle)(New System.Drawing.Rectangle(3237, 413, 650, 400))
		Me.LayoutControl1.Root = Me.Root
		Me.LayoutControl1.Size = New System.Drawing.Size(1958, 350)
		Me.LayoutControl1.TabIndex = 44
		Me.LayoutControl1.Text = "LayoutControl1"
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(218, 43)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(1689, 0)
		Me.Label1.TabIndex = 52
		'
		'comboBox
		'
		Me.comboBox.Dock = System.Windows.Forms.DockStyle.Fill
		Me.comboBox.Location = New System.Drawing.Point(1439, 44)
		Me.comboBox.Name = "comboBox"
		Me.comboBox.Properties.Appearance.BackColor = System.Drawing.Color.White
		Me.comboBox.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.comboBox.Properties.Appearance.Options.UseBackColor = True
		Me.comboBox.Properties.Appearance.Options.UseFont = True
		Me.comboBox.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
		Me.comboBox.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
		Me.comboBox.Size = New System.Drawing.Size(244, 22)
		Me.comboBox.StyleController = Me.LayoutControl1
		Me.comboBox.TabIndex = 51
		'
		'addressBookLabel
		'
		Me.addressBookLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
		Me.addressBookLabel.Location = New System.Drawing.Point(1248, 44)
		Me.addressBookLabel.Name = "addressBookLabel"
		Me.addressBookLabel.Size = New System.Drawing.Size(187, 26)
		Me.addressBookLabel.TabIndex = 50
		Me.addressBookLabel.Text = "Address Book number :"
		Me.addressBookLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'ZacPicture
		'
		Me.ZacPicture.Location = New System.Drawing.Point(12, 12)
		Me.ZacPicture.Name = "ZacPicture"
		Me.ZacPicture.Size = New System.Drawing.Size(202, 161)
		Me.ZacPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
		Me.ZacPicture.TabIndex = 49
		Me.ZacPicture.TabStop = False
		'
		'ckAdjustVolume
		'
		Me.ckAdjustVolume.Appearance.BackColor = System.Drawing.SystemColors.Menu
		Me.ckAdjustVolume.Appearance.Options.UseBackColor = True
		Me.ckAdjustVolume.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
		Me.ckAdjustVolume.CheckMode = DevExpress.XtraEditors.CheckMode.Single
		Me.ckAdjustVolume.CheckOnClick = True
		Me.ckAdjustVolume.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio
		Me.ckAdjustVolume.Items.AddRange(New DevExpress.XtraEditors.Controls.CheckedListBoxItem() {New DevExpress.XtraEditors.Controls.CheckedListBoxItem("0", "0 dB"), New DevExpress.XtraEditors.Controls.CheckedListBoxItem("3", "+3 dB"), New DevExpress.XtraEditors.Controls.CheckedListBoxItem("6", "+6 dB"), New DevExpress.XtraEditors.Controls.CheckedListBoxItem("9", "+9 dB")})
		Me.ckAdjustVolume.Location = New System.Drawing.Point(1130, 74)
		Me.ckAdjustVolume.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.ckAdjustVolume.MultiColumn = True
		Me.ckAdjustVolume.Name = "ckAdjustVolume"
		Me.ckAdjustVolume.Size = New System.Drawing.Size(816, 26)
		Me.ckAdjustVolume.StyleController = Me.LayoutControl1
		Me.ckAdjustVolume.TabIndex = 44
		'
		'ckEnabledMZv2
		'
		Me.ckEnabledMZv2.Location = New System.Drawing.Point(985, 44)
		Me.ckEnabledMZv2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.ckEnabledMZv2.Name = "ckEnabledMZv2"
		Me.ckEnabledMZv2.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
		Me.ckEnabledMZv2.Properties.Appearance.Options.UseFont = True
		Me.ckEnabledMZv2.Properties.Caption = "Enable MZv2"
		Me.ckEnabledMZv2.Properties.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgToggle1
		Me.ckEnabledMZv2.Properties.CheckBoxOptions.SvgColorChecked = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(112, Byte), Integer))
		Me.ckEnabledMZv2.Properties.CheckBoxOptions.SvgColorUnchecked = System.Drawing.Color.Gray
		Me.ckEnabledMZv2.Size = New System.Drawing.Size(259, 26)
		Me.ckEnabledMZv2.StyleController = Me.LayoutControl1
		Me.ckEnabledMZv2.TabIndex = 4
		'
		'ckEnabledControlSecondLine
		'
		Me.ckEnabledControlSecondLine.Location = New System.Drawing.Point(665, 74)
		Me.ckEnabledControlSecondLine.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.ckEnabledControlSecondLine.Name = "ckEnabledControlSecondLine"
		Me.ckEnabledControlSecondLine.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
		Me.ckEnabledControlSecondLine.Properties.Appearance.Options.UseFont = True
		Me.ckEnabledControlSecondLine.Properties.Caption = "Abilita Controllo di Linea"
		Me.ckEnabledControlSecondLine.Properties.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgToggle1
		Me.ckEnabledControlSecondLine.Properties.CheckBoxOptions.SvgColorChecked = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(112, Byte), Integer))
		Me.ckEnabledControlSecondLine.Properties.CheckBoxOptions.SvgColorUnchecked = System.Drawing.Color.Gray
		Me.ckEnabledControlSecondLine.Size = New System.Drawing.Size(316, 26)
		Me.ckEnabledControlSecondLine.StyleController = Me.LayoutControl1
		Me.ckEnabledControlSecondLine.TabIndex = 43
		Me.ckEnabledControlSecondLine.Visible = False
		'
		'ckEnableLine
		'
		Me.ckEnableLine.Location = New System.Drawing.Point(665, 44)
		Me.ckEnableLine.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.ckEnableLine.Name = "ckEnableLine"
		Me.ckEnableLine.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
		Me.ckEnableLine.Properties.Appearance.Options.UseFont = True
		Me.ckEnableLine.Properties.Caption = "Enable line control"
		Me.ckEnableLine.Properties.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgToggle1
		Me.ckEnableLine.Properties.CheckBoxOptions.SvgColorChecked = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(112, Byte), Integer))
		Me.ckEnableLine.Properties.CheckBoxOptions.SvgColorUnchecked = System.Drawing.Color.Gray
		Me.ckEnableLine.Size = New System.Drawing.Size(316, 26)
		Me.ckEnableLine.StyleController = Me.LayoutControl1
		Me.ckEnableLine.TabIndex = 5
		'
		'ckEnableSecondLine
		'
		Me.ckEnableSecondLine.Location = New System.Drawing.Point(218, 74)
		Me.ckEnableSecondLine.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.ckEnableSecondLine.Name = "ckEnableSecondLine"
		Me.ckEnableSecondLine.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
		Me.ckEnableSecondLine.Properties.Appearance.Options.UseFont = True
		Me.ckEnableSecondLine.Properties.Caption = "Abilita Seconda Linea"
		Me.ckEnableSecondLine.Properties.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgToggle1
		Me.ckEnableSecondLine.Properties.CheckBoxOptions.SvgColorChecked = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(112, Byte), Integer))
		Me.ckEnableSecondLine.Properties.CheckBoxOptions.SvgColorUnchecked = System.Drawing.Color.Gray
		Me.ckEnableSecondLine.Size = New System.Drawing.Size(443, 26)
		Me.ckEnableSecondLine.StyleController = Me.LayoutControl1
		Me.ckEnableSecondLine.TabIndex = 42
		'
		'Equalizer
		'
		Me.Equalizer.Bass = CType(0, Short)
		Me.Equalizer.Location = New System.Drawing.Point(14, 206)
		Me.Equalizer.MaximumSize = New System.Drawing.Size(0, 33)
		Me.Equalizer.Mid = CType(0, Short)
		Me.Equalizer.Name = "Equalizer"
		Me.Equalizer.Size = New System.Drawing.Size(1930, 33)
		Me.Equalizer.TabIndex = 48
		Me.Equalizer.Treble = CType(0, Short)
		Me.Equalizer.Volume = CType(0, Short)
		'
		'MusicEquilazer
		'
		Me.MusicEquilazer.Aux1 = False
		Me.MusicEquilazer.Aux2 = False
		Me.MusicEquilazer.AuxMCM = False
		Me.MusicEquilazer.EnableMCM = True
		Me.MusicEquilazer.Location = New System.Drawing.Point(12, 251)
		Me.MusicEquilazer.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
		Me.MusicEquilazer.Mute = True
		Me.MusicEquilazer.Name = "MusicEquilazer"
		Me.MusicEquilazer.Size = New System.Drawing.Size(1934, 76)
		Me.MusicEquilazer.TabIndex = 47
		'
		'ckEnableAmp
		'
		Me.ckEnableAmp.Location = New System.Drawing.Point(218, 44)
		Me.ckEnableAmp.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.ckEnableAmp.Name = "ckEnableAmp"
		Me.ckEnableAmp.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
		Me.ckEnableAmp.Properties.Appearance.Options.UseFont = True
		Me.ckEnableAmp.Properties.Caption = "Enable amplifier control"
		Me.ckEnableAmp.Properties.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgToggle1
		Me.ckEnableAmp.Properties.CheckBoxOptions.SvgColorChecked = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(112, Byte), Integer))
		Me.ckEnableAmp.Properties.CheckBoxOptions.SvgColorUnchecked = System.Drawing.Color.Gray
		Me.ckEnableAmp.Size = New System.Drawing.Size(443, 26)
		Me.ckEnableAmp.StyleController = Me.LayoutControl1
		Me.ckEnableAmp.TabIndex = 0
		'
		'ZacInfo1
		'
		Me.ZacInfo1.BusId = "BusId"
		Me.ZacInfo1.Description = ""
		Me.ZacInfo1.Link = ""
		Me.ZacInfo1.Location = New System.Drawing.Point(218, 12)
		Me.ZacInfo1.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
		Me.ZacInfo1.MaximumSize = New System.Drawing.Size(0, 41)
		Me.ZacInfo1.Name = "ZacInfo1"
		Me.ZacInfo1.Size = New System.Drawing.Size(1689, 27)
		Me.ZacInfo1.TabIndex = 1
		'
		'HardwareSetup
		'
		Me.HardwareSetup.AmpliFail = ""
		Me.HardwareSetup.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.HardwareSetup.DeltaFail = ""
		Me.HardwareSetup.LineTestWindow = Nothing
		Me.HardwareSetup.Location = New System.Drawing.Point(218, 104)
		Me.HardwareSetup.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.HardwareSetup.Name = "HardwareSetup"
		Me.HardwareSetup.NumberError = ""
		Me.HardwareSetup.Size = New System.Drawing.Size(1728, 69)
		Me.HardwareSetup.TabIndex = 4
		Me.HardwareSetup.Voltage = ""
		'
		'NoteAdd
		'
		Me.NoteAdd.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
		Me.NoteAdd.EditValue = CType(resources.GetObject("NoteAdd.EditValue"), Object)
		Me.NoteAdd.Location = New System.Drawing.Point(1911, 12)
		Me.NoteAdd.Name = "NoteAdd"
		Me.NoteAdd.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.NoteAdd.Properties.Appearance.Options.UseBackColor = True
		Me.NoteAdd.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
		Me.NoteAdd.Properties.PictureAlignment = System.Drawing.ContentAlignment.TopRight
		Me.NoteAdd.Properties.ShowCameraMenuItem = DevExpress.XtraEditors.Controls.CameraMenuItemVisibility.Auto
		Me.NoteAdd.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
		Me.NoteAdd.Size = New System.Drawing.Size(35, 28)
		Me.NoteAdd.StyleController = Me.LayoutControl1
		Me.NoteAdd.TabIndex = 53
		Me.NoteAdd.ToolTip = "Add note"
		'
		'Root
		'
		Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
		Me.Root.GroupBordersVisible = False
		Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.layHardware, Me.layMusic, Me.LayoutControlGroupAudio, Me.LayoutControlGroupInputs, Me.EmptySpaceItem1, Me.layAmpliLineControl, Me.LayoutControlItem3, Me.layEnableMZv2, Me.layEnableSecondLine, Me.layEnabledControlSecondLine, Me.laySelfAdjuctVolume, Me.LayoutControlItem2, Me.LayoutControlItem4, Me.LayoutControlItem5, Me.LayoutControlGroup2, Me.EmptySpaceItem2})
		Me.Root.Name = "Root"
		Me.Root.Size = New System.Drawing.Size(1958, 350)
		Me.Root.TextVisible = False
		'
		'layHardware
		'
		Me.layHardware.Control = Me.HardwareSetup
		Me.layHardware.CustomizationFormText = "layHardwareSettings"
		Me.layHardware.Location = New System.Drawing.Point(206, 92)
		Me.layHardware.MaxSize = New System.Drawing.Size(0, 73)
		Me.layHardware.MinSize = New System.Drawing.Size(765, 73)
		Me.layHardware.Name = "layHardware"
		Me.layHardware.Size = New System.Drawing.Size(1732, 73)
		Me.layHardware.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
		Me.layHardware.TextSize = New System.Drawing.Size(0, 0)
		Me.layHardware.TextVisible = False
		'
		'layMusic
		'
		Me.layMusic.Control = Me.MusicEquilazer
		Me.layMusic.Location = New System.Drawing.Point(0, 239)
		Me.layMusic.MaxSize = New System.Drawing.Size(0, 80)
		Me.layMusic.MinSize = New System.Drawing.Size(336, 80)
		Me.layMusic.Name = "layMusic"
		Me.layMusic.Size = New System.Drawing.Size(1938, 80)
		Me.layMusic.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
		Me.layMusic.TextSize = New System.Drawing.Size(0, 0)
		Me.layMusic.TextVisible = False
		'
		'LayoutControlGroupAudio
		'
		Me.LayoutControlGroupAudio.GroupStyle = DevExpress.Utils.GroupStyle.Title
		Me.LayoutControlGroupAudio.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1})
		Me.LayoutControlGroupAudio.Location = New System.Drawing.Point(0, 165)
		Me.LayoutControlGroupAudio.Name = "LayoutControlGroupAudio"
		Me.LayoutControlGroupAudio.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
		Me.LayoutControlGroupAudio.Size = New System.Drawing.Size(1938, 74)
		Me.LayoutControlGroupAudio.Text = "Audio"
		'
		'LayoutControlItem1
		'
		Me.LayoutControlItem1.Control = Me.Equalizer
		Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
		Me.LayoutControlItem1.Name = "LayoutControlItem1"
		Me.LayoutControlItem1.Size = New System.Drawing.Size(1934, 43)
		Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
		Me.LayoutControlItem1.TextVisible = False
		'
		'LayoutControlGroupInputs
		'
		Me.LayoutControlGroupInputs.CustomizationFormText = "Inputs settings"
		Me.LayoutControlGroupInputs.ExpandButtonVisible = True
		Me.LayoutControlGroupInputs.GroupBordersVisible = False
		Me.LayoutControlGroupInputs.GroupStyle = DevExpress.Utils.GroupStyle.Title
		Me.LayoutControlGroupInputs.LayoutMode = DevExpress.XtraLayout.Utils.LayoutMode.Table
		Me.LayoutControlGroupInputs.Location = New System.Drawing.Point(0, 319)
		Me.LayoutControlGroupInputs.Name = "LayoutControlGroupInputs"
		Me.LayoutControlGroupInputs.OptionsItemText.TextToControlDistance = 3
		Me.LayoutControlGroupInputs.OptionsTableLayoutGroup.AutoSizeDefaultDefinitionLength = 1
		ColumnDefinition1.SizeType = System.Windows.Forms.SizeType.Percent
		ColumnDefinition1.Width = 50.0R
		ColumnDefinition2.SizeType = System.Windows.Forms.SizeType.Percent
		ColumnDefinition2.Width = 100.0R
		Me.LayoutControlGroupInputs.OptionsTableLayoutGroup.ColumnDefinitions.AddRange(New DevExpress.XtraLayout.ColumnDefinition() {ColumnDefinition1, ColumnDefinition2})
		RowDefinition1.Height = 100.0R
		RowDefinition1.SizeType = System.Windows.Forms.SizeType.Percent
		Me.LayoutControlGroupInputs.OptionsTableLayoutGroup.RowDefinitions.AddRange(New DevExpress.XtraLayout.RowDefinition() {RowDefinition1})
		Me.LayoutControlGroupInputs.OptionsTableLayoutGroup.ShrinkEmptyAutoSizeDefinition = DevExpress.Utils.DefaultBoolean.[True]
		Me.LayoutControlGroupInputs.Size = New System.Drawing.Size(1938, 1)
		Me.LayoutControlGroupInputs.Text = "Inputs settings"
		'
		'EmptySpaceItem1
		'
		Me.EmptySpaceItem1.AllowHotTrack = False
		Me.EmptySpaceItem1.Location = New System.Drawing.Point(0, 320)
		Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
		Me.EmptySpaceItem1.Size = New System.Drawing.Size(1938, 10)
		Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
		'
		'layAmpliLineControl
		'
		Me.layAmpliLineControl.Control = Me.ckEnableAmp
		Me.layAmpliLineControl.Location = New System.Drawing.Point(206, 32)
		Me.layAmpliLineControl.Name = "layAmpliLineControl"
		Me.layAmpliLineControl.Size = New System.Drawing.Size(447, 30)
		Me.layAmpliLineControl.TextSize = New System.Drawing.Size(0, 0)
		Me.layAmpliLineControl.TextVisible = False
		'
		'LayoutControlItem3
		'
		Me.LayoutControlItem3.Control = Me.ckEnableLine
		Me.LayoutControlItem3.Location = New System.Drawing.Point(653, 32)
		Me.LayoutControlItem3.Name = "LayoutControlItem3"
		Me.LayoutControlItem3.Size = New System.Drawing.Size(320, 30)
		Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
		Me.LayoutControlItem3.TextVisible = False
		'
		'layEnableMZv2
		'
		Me.layEnableMZv2.Control = Me.ckEnabledMZv2
		Me.layEnableMZv2.Location = New System.Drawing.Point(973, 32)
		Me.layEnableMZv2.MaxSize = New System.Drawing.Size(0, 30)
		Me.layEnableMZv2.MinSize = New System.Drawing.Size(124, 30)
		Me.layEnableMZv2.Name = "layEnableMZv2"
		Me.layEnableMZv2.Size = New System.Drawing.Size(263, 30)
		Me.layEnableMZv2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
		Me.layEnableMZv2.TextSize = New System.Drawing.Size(0, 0)
		Me.layEnableMZv2.TextVisible = False
		'
		'layEnableSecondLine
		'
		Me.layEnableSecondLine.Control = Me.ckEnableSecondLine
		Me.layEnableSecondLine.Location = New System.Drawing.Point(206, 62)
		Me.layEnableSecondLine.MaxSize = New System.Drawing.Size(0, 30)
		Me.layEnableSecondLine.MinSize = New System.Drawing.Size(28, 30)
		Me.layEnableSecondLine.Name = "layEnableSecondLine"
		Me.layEnableSecondLine.Size = New System.Drawing.Size(447, 30)
		Me.layEnableSecondLine.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
		Me.layEnableSecondLine.TextSize = New System.Drawing.Size(0, 0)
		Me.layEnableSecondLine.TextVisible = False
		'
		'layEnabledControlSecondLine
		'
		Me.layEnabledControlSecondLine.Control = Me.ckEnabledControlSecondLine
		Me.layEnabledControlSecondLine.Location = New System.Drawing.Point(653, 62)
		Me.layEnabledControlSecondLine.MaxSize = New System.Drawing.Size(0, 30)
		Me.layEnabledControlSecondLine.MinSize = New System.Drawing.Size(30, 28)
		Me.layEnabledControlSecondLine.Name = "layEnabledControlSecondLine"
		Me.layEnabledControlSecondLine.Size = New System.Drawing.Size(320, 30)
		Me.layEnabledControlSecondLine.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
		Me.layEnabledControlSecondLine.TextSize = New System.Drawing.Size(0, 0)
		Me.layEnabledControlSecondLine.TextVisible = False
		Me.layEnabledControlSecondLine.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
		'
		'laySelfAdjuctVolume
		'
		Me.laySelfAdjuctVolume.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
		Me.laySelfAdjuctVolume.AppearanceItemCaption.Options.UseFont = True
		Me.laySelfAdjuctVolume.Control = Me.ckAdjustVolume
		Me.laySelfAdjuctVolume.Location = New System.Drawing.Point(973, 62)
		Me.laySelfAdjuctVolume.MinSize = New System.Drawing.Size(184, 5)
		Me.laySelfAdjuctVolume.Name = "laySelfAdjuctVolume"
		Me.laySelfAdjuctVolume.Size = New System.Drawing.Size(965, 30)
		Me.laySelfAdjuctVolume.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
		Me.laySelfAdjuctVolume.Text = "Selft adjust volume"
		Me.laySelfAdjuctVolume.TextSize = New System.Drawing.Size(133, 17)
		'
		'LayoutControlItem2
		'
		Me.LayoutControlItem2.Control = Me.ZacPicture
		Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 0)
		Me.LayoutControlItem2.Name = "LayoutControlItem2"
		Me.LayoutControlItem2.Size = New System.Drawing.Size(206, 165)
		Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
		Me.LayoutControlItem2.TextVisible = False
		'
		'LayoutControlItem4
		'
		Me.LayoutControlItem4.Control = Me.addressBookLabel
		Me.LayoutControlItem4.Location = New System.Drawing.Point(1236, 32)
		Me.LayoutControlItem4.Name = "LayoutControlItem4"
		Me.LayoutControlItem4.Size = New System.Drawing.Size(191, 30)
		Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
		Me.LayoutControlItem4.TextVisible = False
		'
		'LayoutControlItem5
		'
		Me.LayoutControlItem5.Control = Me.comboBox
		Me.LayoutControlItem5.Location = New System.Drawing.Point(1427, 32)
		Me.LayoutControlItem5.Name = "LayoutControlItem5"
		Me.LayoutControlItem5.Size = New System.Drawing.Size(248, 30)
		Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
		Me.LayoutControlItem5.TextVisible = False
		'
		'LayoutControlGroup2
		'
		Me.LayoutControlGroup2.GroupBordersVisible = False
		Me.LayoutControlGroup2.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.layZacInfo, Me.LayoutControlItem6, Me.LayoutControlItem7})
		Me.LayoutControlGroup2.Location = New System.Drawing.Point(206, 0)
		Me.LayoutControlGroup2.Name = "LayoutControlGroup2"
		Me.LayoutControlGroup2.Size = New System.Drawing.Size(1732, 32)
		Me.LayoutControlGroup2.TextVisible = False
		'
		'layZacInfo
		'
		Me.layZacInfo.Control = Me.ZacInfo1
		Me.layZacInfo.Location = New System.Drawing.Point(0, 0)
		Me.layZacInfo.Name = "layZacInfo"
		Me.layZacInfo.Size = New System.Drawing.Size(1693, 31)
		Me.layZacInfo.TextSize = New System.Drawing.Size(0, 0)
		Me.layZacInfo.TextVisible = False
		'
		'LayoutControlItem6
		'
		Me.LayoutControlItem6.Control = Me.Label1
		Me.LayoutControlItem6.Location = New System.Drawing.Point(0, 31)
		Me.LayoutControlItem6.MinSize = New System.Drawing.Size(1, 1)
		Me.LayoutControlItem6.Name = "LayoutControlItem6"
		Me.LayoutControlItem6.Size = New System.Drawing.Size(1693, 1)
		Me.LayoutControlItem6.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
		Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
		Me.LayoutControlItem6.TextVisible = False
		'
		'LayoutControlItem7
		'
		Me.LayoutControlItem7.Control = Me.NoteAdd
		Me.LayoutControlItem7.Location = New System.Drawing.Point(1693, 0)
		Me.LayoutControlItem7.Name = "LayoutControlItem7"
		Me.LayoutControlItem7.Size = New System.Drawing.Size(39, 32)
		Me.LayoutControlItem7.TextSize = New System.Drawing.Size(0, 0)
		Me.LayoutControlItem7.TextVisible = False
		'
		'EmptySpaceItem2
		'
		Me.EmptySpaceItem2.AllowHotTrack = False
		Me.EmptySpaceItem2.Location = New System.Drawing.Point(1675, 32)
		Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
		Me.EmptySpaceItem2.Size = New System.Drawing.Size(263, 30)
		Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
		'
		'LayoutControlGroup1
		'
		Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
		Me.LayoutControlGroup1.GroupBordersVisible = False
		Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
		Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
		Me.LayoutControlGroup1.Size = New System.Drawing.Size(978, 37)
		Me.LayoutControlGroup1.TextVisible = False
		'
		'layControlSecondLine
		'
		Me.layControlSecondLine.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
		Me.layControlSecondLine.GroupBordersVisible = False
		Me.layControlSecondLine.Location = New System.Drawing.Point(0, 0)
		Me.layControlSecondLine.Name = "layControlSecondLine"
		Me.layControlSecondLine.Size = New System.Drawing.Size(978, 38)
		Me.layControlSecondLine.TextVisible = False
		'
		'ZacControl
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.AutoScroll = True
		Me.Controls.Add(Me.LayoutControl1)
		Me.DoubleBuffered = True
		Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.Name = "ZacControl"
		Me.Size = New System.Drawing.Size(1958, 1749)
		CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.LayoutControl1.ResumeLayout(False)
		CType(Me.comboBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.ZacPicture, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.ckAdjustVolume, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.ckEnabledMZv2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.ckEnabledControlSecondLine.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.ckEnableLine.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.ckEnableSecondLine.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.ckEnableAmp.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.NoteAdd.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.layHardware, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.layMusic, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.LayoutControlGroupAudio, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.LayoutControlGroupInputs, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.layAmpliLineControl, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.layEnableMZv2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.layEnableSecondLine, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.layEnabledControlSecondLine, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.laySelfAdjuctVolume, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.layZacInfo, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.layControlSecondLine, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents ZAC_BUS As TextBox
	Friend WithEvents ckEnableAmp As DevExpress.XtraEditors.CheckEdit
	Friend WithEvents ckEnableSecondLine As DevExpress.XtraEditors.CheckEdit
	Friend WithEvents ckEnabledControlSecondLine As DevExpress.XtraEditors.CheckEdit
	Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
	Friend WithEvents HardwareSetup As HardwareSetup
	Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
	Friend WithEvents ckAdjustVolume As DevExpress.XtraEditors.CheckedListBoxControl
	Friend WithEvents ZacInfo1 As ZacInfo
	Friend WithEvents layZacInfo As DevExpress.XtraLayout.LayoutControlItem
	Friend WithEvents MusicEquilazer As MusicEquilazer
	Friend WithEvents layMusic As DevExpress.XtraLayout.LayoutControlItem
	Friend WithEvents ckEnableLine As DevExpress.XtraEditors.CheckEdit
	Friend WithEvents ckEnabledMZv2 As DevExpress.XtraEditors.CheckEdit
	Friend WithEvents layHardware As DevExpress.XtraLayout.LayoutControlItem
	Friend WithEvents LayoutControlGroupAudio As DevExpress.XtraLayout.LayoutControlGroup
	Friend WithEvents LayoutControlGroupInputs As DevExpress.XtraLayout.LayoutControlGroup
	Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
	Friend WithEvents Equalizer As EqualizerComboBox
	Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
	Friend WithEvents layAmpliLineControl As DevExpress.XtraLayout.LayoutControlItem
	Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
	Friend WithEvents layEnableMZv2 As DevExpress.XtraLayout.LayoutControlItem
	Friend WithEvents layEnableSecondLine As DevExpress.XtraLayout.LayoutControlItem
	Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
	Friend WithEvents layEnabledControlSecondLine As DevExpress.XtraLayout.LayoutControlItem
	Friend WithEvents laySelfAdjuctVolume As DevExpress.XtraLayout.LayoutControlItem
	Friend WithEvents layControlSecondLine As DevExpress.XtraLayout.LayoutControlGroup
	Friend WithEvents ZacPicture As PictureBox
	Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
	Friend WithEvents addressBookLabel As Label
	Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
	Friend WithEvents comboBox As DevExpress.XtraEditors.ComboBoxEdit
	Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
	Friend WithEvents Label1 As Label
	Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
	Friend WithEvents LayoutControlGroup2 As DevExpress.XtraLayout.LayoutControlGroup
	Friend WithEvents NoteAdd As DevExpress.XtraEditors.PictureEdit
	Friend WithEvents LayoutControlItem7 As DevExpress.XtraLayout.LayoutControlItem
	Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
End Class
