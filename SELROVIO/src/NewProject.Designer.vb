<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class NewProject
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                RemoveHandler TORVEREX.Translator.CultureChanged, AddressOf OnCultureChanged
                If components IsNot Nothing Then
                    components.Dispose()
                    components = Nothing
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NewProject))
        Me.PROJPWD = New System.Windows.Forms.TextBox()
        Me.PROJAUTH = New System.Windows.Forms.TextBox()
        Me.PROJNAME = New System.Windows.Forms.TextBox()
        Me.CLIENTDATA = New System.Windows.Forms.TextBox()
        Me.INFO_CONFIGLayoutControl1ConvertedLayout = New DevExpress.XtraLayout.LayoutControl()
        Me.SeparatorControl8 = New DevExpress.XtraEditors.SeparatorControl()
        Me.FirmwareVersion = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblPwdHint = New DevExpress.XtraEditors.LabelControl()
        Me.SeparatorControl5 = New DevExpress.XtraEditors.SeparatorControl()
        Me.btnApplyPWD = New DevExpress.XtraEditors.SimpleButton()
        Me.SeparatorControl7 = New DevExpress.XtraEditors.SeparatorControl()
        Me.MasterRackCombo = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.SeparatorControl6 = New DevExpress.XtraEditors.SeparatorControl()
        Me.ckSystemType = New DevExpress.XtraEditors.CheckedListBoxControl()
        Me.ckAccordingToNorm = New DevExpress.XtraEditors.CheckEdit()
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        Me.SeparatorControl4 = New DevExpress.XtraEditors.SeparatorControl()
        Me.SeparatorControl3 = New DevExpress.XtraEditors.SeparatorControl()
        Me.SeparatorControl1 = New DevExpress.XtraEditors.SeparatorControl()
        Me.SeparatorControl2 = New DevExpress.XtraEditors.SeparatorControl()
        Me.PROJ_DATE = New DevExpress.XtraEditors.DateEdit()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.INFO_PROJECTitem = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.PROJPWDitem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.PROJAUTHitem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.PROJNAMEitem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem9 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem10 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.MasterRackItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem12 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.ApplyPWDItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.CLIENTDATAitem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem11 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.SelectFirmwareCombo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem14 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        CType(Me.INFO_CONFIGLayoutControl1ConvertedLayout, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.SuspendLayout()
        CType(Me.SeparatorControl8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FirmwareVersion.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SeparatorControl5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SeparatorControl7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MasterRackCombo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SeparatorControl6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckSystemType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckAccordingToNorm.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SeparatorControl4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SeparatorControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SeparatorControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SeparatorControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PROJ_DATE.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PROJ_DATE.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.INFO_PROJECTitem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PROJPWDitem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PROJAUTHitem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PROJNAMEitem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MasterRackItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ApplyPWDItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CLIENTDATAitem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SelectFirmwareCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PROJPWD
        '
        Me.PROJPWD.BackColor = System.Drawing.Color.White
        Me.PROJPWD.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.PROJPWD.Location = New System.Drawing.Point(14, 287)
        Me.PROJPWD.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.PROJPWD.Name = "PROJPWD"
        Me.PROJPWD.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.PROJPWD.Size = New System.Drawing.Size(538, 25)
        Me.PROJPWD.TabIndex = 8
        '
        'PROJAUTH
        '
        Me.PROJAUTH.BackColor = System.Drawing.Color.White
        Me.PROJAUTH.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.PROJAUTH.Location = New System.Drawing.Point(14, 138)
        Me.PROJAUTH.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.PROJAUTH.Name = "PROJAUTH"
        Me.PROJAUTH.Size = New System.Drawing.Size(608, 25)
        Me.PROJAUTH.TabIndex = 2
        '
        'PROJNAME
        '
        Me.PROJNAME.BackColor = System.Drawing.Color.White
        Me.PROJNAME.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.PROJNAME.Location = New System.Drawing.Point(14, 63)
        Me.PROJNAME.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.PROJNAME.Name = "PROJNAME"
        Me.PROJNAME.Size = New System.Drawing.Size(608, 25)
        Me.PROJNAME.TabIndex = 0
        '
        'CLIENTDATA
        '
        Me.CLIENTDATA.BackColor = System.Drawing.Color.White
        Me.CLIENTDATA.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CLIENTDATA.Location = New System.Drawing.Point(14, 731)
        Me.CLIENTDATA.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CLIENTDATA.MinimumSize = New System.Drawing.Size(0, 74)
        Me.CLIENTDATA.Multiline = True
        Me.CLIENTDATA.Name = "CLIENTDATA"
        Me.CLIENTDATA.Size = New System.Drawing.Size(608, 74)
        Me.CLIENTDATA.TabIndex = 1
        '
        'INFO_CONFIGLayoutControl1ConvertedLayout
        '
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.AllowCustomization = False
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.SeparatorControl8)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.FirmwareVersion)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.lblPwdHint)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.SeparatorControl5)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.btnApplyPWD)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.SeparatorControl7)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.MasterRackCombo)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.SeparatorControl6)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.ckSystemType)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.ckAccordingToNorm)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.SimpleButton1)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.SeparatorControl4)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.SeparatorControl3)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.SeparatorControl1)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.SeparatorControl2)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.PROJPWD)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.PROJAUTH)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.PROJNAME)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.CLIENTDATA)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.PROJ_DATE)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Location = New System.Drawing.Point(0, 0)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.LookAndFeel.UseDefaultLookAndFeel = False
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Name = "INFO_CONFIGLayoutControl1ConvertedLayout"
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(900, 446, 650, 400)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Root = Me.LayoutControlGroup1
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Size = New System.Drawing.Size(636, 843)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.TabIndex = 11
        '
        'SeparatorControl8
        '
        Me.SeparatorControl8.LineAlignment = DevExpress.XtraEditors.Alignment.Near
        Me.SeparatorControl8.LineColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.SeparatorControl8.LineThickness = 2
        Me.SeparatorControl8.Location = New System.Drawing.Point(14, 507)
        Me.SeparatorControl8.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.SeparatorControl8.MaximumSize = New System.Drawing.Size(0, 12)
        Me.SeparatorControl8.Name = "SeparatorControl8"
        Me.SeparatorControl8.Padding = New System.Windows.Forms.Padding(0)
        Me.SeparatorControl8.Size = New System.Drawing.Size(608, 12)
        Me.SeparatorControl8.TabIndex = 50
        '
        'FirmwareVersion
        '
        Me.FirmwareVersion.Location = New System.Drawing.Point(14, 483)
        Me.FirmwareVersion.Name = "FirmwareVersion"
        Me.FirmwareVersion.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.FirmwareVersion.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.FirmwareVersion.Properties.Items.AddRange(New Object() {"<1.2.X", "1.2.X", "1.3.X", "1.4.X"})
        Me.FirmwareVersion.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.FirmwareVersion.Size = New System.Drawing.Size(608, 20)
        Me.FirmwareVersion.StyleController = Me.INFO_CONFIGLayoutControl1ConvertedLayout
        Me.FirmwareVersion.TabIndex = 49
        '
        'lblPwdHint
        '
        Me.lblPwdHint.Location = New System.Drawing.Point(14, 316)
        Me.lblPwdHint.Name = "lblPwdHint"
        Me.lblPwdHint.Size = New System.Drawing.Size(608, 16)
        Me.lblPwdHint.StyleController = Me.INFO_CONFIGLayoutControl1ConvertedLayout
        Me.lblPwdHint.TabIndex = 48
        '
        'SeparatorControl5
        '
        Me.SeparatorControl5.LineAlignment = DevExpress.XtraEditors.Alignment.Near
        Me.SeparatorControl5.LineColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.SeparatorControl5.LineThickness = 2
        Me.SeparatorControl5.Location = New System.Drawing.Point(14, 685)
        Me.SeparatorControl5.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.SeparatorControl5.MaximumSize = New System.Drawing.Size(0, 12)
        Me.SeparatorControl5.Name = "SeparatorControl5"
        Me.SeparatorControl5.Padding = New System.Windows.Forms.Padding(0)
        Me.SeparatorControl5.Size = New System.Drawing.Size(608, 12)
        Me.SeparatorControl5.TabIndex = 47
        '
        'btnApplyPWD
        '
        Me.btnApplyPWD.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.btnApplyPWD.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnApplyPWD.Appearance.Options.UseBackColor = True
        Me.btnApplyPWD.Appearance.Options.UseFont = True
        Me.btnApplyPWD.AppearanceDisabled.BackColor = System.Drawing.Color.FromArgb(CType(CType(70, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.btnApplyPWD.AppearanceDisabled.ForeColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.btnApplyPWD.AppearanceDisabled.Options.UseBackColor = True
        Me.btnApplyPWD.AppearanceDisabled.Options.UseForeColor = True
        Me.btnApplyPWD.Location = New System.Drawing.Point(286, 360)
        Me.btnApplyPWD.MaximumSize = New System.Drawing.Size(2470, 0)
        Me.btnApplyPWD.Name = "btnApplyPWD"
        Me.btnApplyPWD.Size = New System.Drawing.Size(336, 27)
        Me.btnApplyPWD.StyleController = Me.INFO_CONFIGLayoutControl1ConvertedLayout
        Me.btnApplyPWD.TabIndex = 46
        Me.btnApplyPWD.Text = "Apply password to all racks"
        '
        'SeparatorControl7
        '
        Me.SeparatorControl7.LineAlignment = DevExpress.XtraEditors.Alignment.Near
        Me.SeparatorControl7.LineColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.SeparatorControl7.LineThickness = 2
        Me.SeparatorControl7.Location = New System.Drawing.Point(14, 437)
        Me.SeparatorControl7.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.SeparatorControl7.MaximumSize = New System.Drawing.Size(0, 12)
        Me.SeparatorControl7.Name = "SeparatorControl7"
        Me.SeparatorControl7.Padding = New System.Windows.Forms.Padding(0)
        Me.SeparatorControl7.Size = New System.Drawing.Size(608, 12)
        Me.SeparatorControl7.TabIndex = 45
        '
        'MasterRackCombo
        '
        Me.MasterRackCombo.Location = New System.Drawing.Point(14, 413)
        Me.MasterRackCombo.Name = "MasterRackCombo"
        Me.MasterRackCombo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.MasterRackCombo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.MasterRackCombo.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.MasterRackCombo.Size = New System.Drawing.Size(608, 20)
        Me.MasterRackCombo.StyleController = Me.INFO_CONFIGLayoutControl1ConvertedLayout
        Me.MasterRackCombo.TabIndex = 44
        '
        'SeparatorControl6
        '
        Me.SeparatorControl6.LineAlignment = DevExpress.XtraEditors.Alignment.Near
        Me.SeparatorControl6.LineColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.SeparatorControl6.LineThickness = 2
        Me.SeparatorControl6.Location = New System.Drawing.Point(14, 622)
        Me.SeparatorControl6.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.SeparatorControl6.MaximumSize = New System.Drawing.Size(0, 12)
        Me.SeparatorControl6.Name = "SeparatorControl6"
        Me.SeparatorControl6.Padding = New System.Windows.Forms.Padding(0)
        Me.SeparatorControl6.Size = New System.Drawing.Size(608, 12)
        Me.SeparatorControl6.TabIndex = 42
        '
        'ckSystemType
        '
        Me.ckSystemType.Appearance.BackColor = System.Drawing.SystemColors.Menu
        Me.ckSystemType.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ckSystemType.Appearance.Options.UseBackColor = True
        Me.ckSystemType.Appearance.Options.UseFont = True
        Me.ckSystemType.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.ckSystemType.CheckMode = DevExpress.XtraEditors.CheckMode.Single
        Me.ckSystemType.CheckOnClick = True
        Me.ckSystemType.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Standard
        Me.ckSystemType.HighlightedItemStyle = DevExpress.XtraEditors.HighlightStyle.Skinned
        Me.ckSystemType.HotTrackSelectMode = DevExpress.XtraEditors.HotTrackSelectMode.SelectItemOnHotTrackEx
        Me.ckSystemType.ItemAutoHeight = True
        Me.ckSystemType.ItemHeight = 62
        Me.ckSystemType.Items.AddRange(New DevExpress.XtraEditors.Controls.CheckedListBoxItem() {New DevExpress.XtraEditors.Controls.CheckedListBoxItem(Nothing, "CEV"), New DevExpress.XtraEditors.Controls.CheckedListBoxItem(Nothing, "EV1000", System.Windows.Forms.CheckState.Checked)})
        Me.ckSystemType.Location = New System.Drawing.Point(14, 553)
        Me.ckSystemType.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ckSystemType.MultiColumn = True
        Me.ckSystemType.Name = "ckSystemType"
        Me.ckSystemType.Size = New System.Drawing.Size(608, 65)
        Me.ckSystemType.StyleController = Me.INFO_CONFIGLayoutControl1ConvertedLayout
        Me.ckSystemType.TabIndex = 41
        '
        'ckAccordingToNorm
        '
        Me.ckAccordingToNorm.Location = New System.Drawing.Point(14, 646)
        Me.ckAccordingToNorm.Margin = New System.Windows.Forms.Padding(12, 4, 12, 4)
        Me.ckAccordingToNorm.Name = "ckAccordingToNorm"
        Me.ckAccordingToNorm.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.75!, System.Drawing.FontStyle.Bold)
        Me.ckAccordingToNorm.Properties.Appearance.Options.UseFont = True
        Me.ckAccordingToNorm.Properties.Caption = "Enable extended functionalities"
        Me.ckAccordingToNorm.Properties.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgToggle1
        Me.ckAccordingToNorm.Properties.CheckBoxOptions.SvgColorChecked = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.ckAccordingToNorm.Properties.CheckBoxOptions.SvgColorUnchecked = System.Drawing.Color.Red
        Me.ckAccordingToNorm.Size = New System.Drawing.Size(608, 26)
        Me.ckAccordingToNorm.StyleController = Me.INFO_CONFIGLayoutControl1ConvertedLayout
        Me.ckAccordingToNorm.TabIndex = 40
        '
        'SimpleButton1
        '
        Me.SimpleButton1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.SimpleButton1.Appearance.BackColor2 = System.Drawing.Color.Transparent
        Me.SimpleButton1.Appearance.Options.UseBackColor = True
        Me.SimpleButton1.AppearanceHovered.BackColor = System.Drawing.Color.Transparent
        Me.SimpleButton1.AppearanceHovered.BackColor2 = System.Drawing.Color.Transparent
        Me.SimpleButton1.AppearanceHovered.BorderColor = System.Drawing.Color.Transparent
        Me.SimpleButton1.AppearanceHovered.Options.UseBackColor = True
        Me.SimpleButton1.AppearanceHovered.Options.UseBorderColor = True
        Me.SimpleButton1.AppearancePressed.BorderColor = System.Drawing.Color.Transparent
        Me.SimpleButton1.AppearancePressed.Options.UseBorderColor = True
        Me.SimpleButton1.ImageOptions.ImageToTextAlignment = DevExpress.XtraEditors.ImageAlignToText.LeftCenter
        Me.SimpleButton1.ImageOptions.SvgImage = CType(resources.GetObject("SimpleButton1.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.SimpleButton1.Location = New System.Drawing.Point(556, 268)
        Me.SimpleButton1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.SimpleButton1.Name = "SimpleButton1"
        Me.SimpleButton1.PaintStyle = DevExpress.XtraEditors.Controls.PaintStyles.Light
        Me.SimpleButton1.Size = New System.Drawing.Size(66, 44)
        Me.SimpleButton1.StyleController = Me.INFO_CONFIGLayoutControl1ConvertedLayout
        Me.SimpleButton1.TabIndex = 37
        '
        'SeparatorControl4
        '
        Me.SeparatorControl4.LineAlignment = DevExpress.XtraEditors.Alignment.Near
        Me.SeparatorControl4.LineColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.SeparatorControl4.LineThickness = 2
        Me.SeparatorControl4.Location = New System.Drawing.Point(14, 336)
        Me.SeparatorControl4.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.SeparatorControl4.MaximumSize = New System.Drawing.Size(0, 12)
        Me.SeparatorControl4.Name = "SeparatorControl4"
        Me.SeparatorControl4.Padding = New System.Windows.Forms.Padding(0)
        Me.SeparatorControl4.Size = New System.Drawing.Size(608, 12)
        Me.SeparatorControl4.TabIndex = 36
        '
        'SeparatorControl3
        '
        Me.SeparatorControl3.LineAlignment = DevExpress.XtraEditors.Alignment.Near
        Me.SeparatorControl3.LineColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.SeparatorControl3.LineThickness = 2
        Me.SeparatorControl3.Location = New System.Drawing.Point(14, 239)
        Me.SeparatorControl3.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.SeparatorControl3.MaximumSize = New System.Drawing.Size(0, 12)
        Me.SeparatorControl3.Name = "SeparatorControl3"
        Me.SeparatorControl3.Padding = New System.Windows.Forms.Padding(0)
        Me.SeparatorControl3.Size = New System.Drawing.Size(608, 12)
        Me.SeparatorControl3.TabIndex = 35
        '
        'SeparatorControl1
        '
        Me.SeparatorControl1.LineAlignment = DevExpress.XtraEditors.Alignment.Near
        Me.SeparatorControl1.LineColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.SeparatorControl1.LineThickness = 2
        Me.SeparatorControl1.Location = New System.Drawing.Point(14, 167)
        Me.SeparatorControl1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.SeparatorControl1.MaximumSize = New System.Drawing.Size(0, 12)
        Me.SeparatorControl1.Name = "SeparatorControl1"
        Me.SeparatorControl1.Padding = New System.Windows.Forms.Padding(0)
        Me.SeparatorControl1.Size = New System.Drawing.Size(608, 12)
        Me.SeparatorControl1.TabIndex = 34
        '
        'SeparatorControl2
        '
        Me.SeparatorControl2.LineAlignment = DevExpress.XtraEditors.Alignment.Near
        Me.SeparatorControl2.LineColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.SeparatorControl2.LineThickness = 2
        Me.SeparatorControl2.Location = New System.Drawing.Point(14, 92)
        Me.SeparatorControl2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.SeparatorControl2.MaximumSize = New System.Drawing.Size(0, 12)
        Me.SeparatorControl2.Name = "SeparatorControl2"
        Me.SeparatorControl2.Padding = New System.Windows.Forms.Padding(0)
        Me.SeparatorControl2.Size = New System.Drawing.Size(608, 12)
        Me.SeparatorControl2.TabIndex = 33
        '
        'PROJ_DATE
        '
        Me.PROJ_DATE.EditValue = Nothing
        Me.PROJ_DATE.Location = New System.Drawing.Point(14, 213)
        Me.PROJ_DATE.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.PROJ_DATE.Name = "PROJ_DATE"
        Me.PROJ_DATE.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.PROJ_DATE.Properties.Appearance.Options.UseBackColor = True
        Me.PROJ_DATE.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.PROJ_DATE.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.PROJ_DATE.Size = New System.Drawing.Size(608, 22)
        Me.PROJ_DATE.StyleController = Me.INFO_CONFIGLayoutControl1ConvertedLayout
        Me.PROJ_DATE.TabIndex = 39
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.INFO_PROJECTitem, Me.EmptySpaceItem1})
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(636, 843)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'INFO_PROJECTitem
        '
        Me.INFO_PROJECTitem.ExpandButtonVisible = True
        Me.INFO_PROJECTitem.GroupStyle = DevExpress.Utils.GroupStyle.Light
        Me.INFO_PROJECTitem.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.PROJPWDitem, Me.PROJAUTHitem, Me.PROJNAMEitem, Me.LayoutControlItem1, Me.LayoutControlItem2, Me.LayoutControlItem3, Me.LayoutControlItem5, Me.LayoutControlItem7, Me.LayoutControlItem8, Me.LayoutControlItem4, Me.LayoutControlItem9, Me.LayoutControlItem10, Me.MasterRackItem, Me.LayoutControlItem12, Me.ApplyPWDItem, Me.EmptySpaceItem2, Me.CLIENTDATAitem, Me.LayoutControlItem6, Me.LayoutControlItem11, Me.SelectFirmwareCombo, Me.LayoutControlItem14})
        Me.INFO_PROJECTitem.Location = New System.Drawing.Point(0, 0)
        Me.INFO_PROJECTitem.Name = "INFO_PROJECTitem"
        Me.INFO_PROJECTitem.Size = New System.Drawing.Size(636, 819)
        Me.INFO_PROJECTitem.Text = " Project info"
        '
        'PROJPWDitem
        '
        Me.PROJPWDitem.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PROJPWDitem.AppearanceItemCaption.Options.UseFont = True
        Me.PROJPWDitem.ContentVertAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.PROJPWDitem.Control = Me.PROJPWD
        Me.PROJPWDitem.Location = New System.Drawing.Point(0, 222)
        Me.PROJPWDitem.MaxSize = New System.Drawing.Size(0, 53)
        Me.PROJPWDitem.MinSize = New System.Drawing.Size(115, 53)
        Me.PROJPWDitem.Name = "PROJPWDitem"
        Me.PROJPWDitem.Size = New System.Drawing.Size(542, 53)
        Me.PROJPWDitem.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.PROJPWDitem.Text = "Password:"
        Me.PROJPWDitem.TextLocation = DevExpress.Utils.Locations.Top
        Me.PROJPWDitem.TextSize = New System.Drawing.Size(230, 19)
        '
        'PROJAUTHitem
        '
        Me.PROJAUTHitem.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PROJAUTHitem.AppearanceItemCaption.Options.UseFont = True
        Me.PROJAUTHitem.Control = Me.PROJAUTH
        Me.PROJAUTHitem.Location = New System.Drawing.Point(0, 75)
        Me.PROJAUTHitem.Name = "PROJAUTHitem"
        Me.PROJAUTHitem.Size = New System.Drawing.Size(612, 51)
        Me.PROJAUTHitem.Text = "Project author"
        Me.PROJAUTHitem.TextLocation = DevExpress.Utils.Locations.Top
        Me.PROJAUTHitem.TextSize = New System.Drawing.Size(230, 19)
        '
        'PROJNAMEitem
        '
        Me.PROJNAMEitem.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PROJNAMEitem.AppearanceItemCaption.Options.UseFont = True
        Me.PROJNAMEitem.Control = Me.PROJNAME
        Me.PROJNAMEitem.Location = New System.Drawing.Point(0, 0)
        Me.PROJNAMEitem.Name = "PROJNAMEitem"
        Me.PROJNAMEitem.Size = New System.Drawing.Size(612, 51)
        Me.PROJNAMEitem.Text = "Project name"
        Me.PROJNAMEitem.TextLocation = DevExpress.Utils.Locations.Top
        Me.PROJNAMEitem.TextSize = New System.Drawing.Size(230, 19)
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.SeparatorControl2
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 51)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(612, 24)
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.SeparatorControl1
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 126)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(612, 24)
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.SeparatorControl3
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 198)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(612, 24)
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.ContentVertAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.LayoutControlItem5.Control = Me.SimpleButton1
        Me.LayoutControlItem5.Location = New System.Drawing.Point(542, 222)
        Me.LayoutControlItem5.MaxSize = New System.Drawing.Size(70, 53)
        Me.LayoutControlItem5.MinSize = New System.Drawing.Size(70, 53)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(70, 53)
        Me.LayoutControlItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextVisible = False
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LayoutControlItem7.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem7.Control = Me.PROJ_DATE
        Me.LayoutControlItem7.Location = New System.Drawing.Point(0, 150)
        Me.LayoutControlItem7.Name = "LayoutControlItem7"
        Me.LayoutControlItem7.Size = New System.Drawing.Size(612, 48)
        Me.LayoutControlItem7.Text = "Date"
        Me.LayoutControlItem7.TextLocation = DevExpress.Utils.Locations.Top
        Me.LayoutControlItem7.TextSize = New System.Drawing.Size(230, 19)
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.Control = Me.ckAccordingToNorm
        Me.LayoutControlItem8.Location = New System.Drawing.Point(0, 605)
        Me.LayoutControlItem8.MaxSize = New System.Drawing.Size(0, 39)
        Me.LayoutControlItem8.MinSize = New System.Drawing.Size(208, 39)
        Me.LayoutControlItem8.Name = "LayoutControlItem8"
        Me.LayoutControlItem8.Size = New System.Drawing.Size(612, 39)
        Me.LayoutControlItem8.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem8.TextVisible = False
        Me.LayoutControlItem8.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.SeparatorControl4
        Me.LayoutControlItem4.Location = New System.Drawing.Point(0, 295)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(612, 24)
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextVisible = False
        '
        'LayoutControlItem9
        '
        Me.LayoutControlItem9.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LayoutControlItem9.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem9.Control = Me.ckSystemType
        Me.LayoutControlItem9.Location = New System.Drawing.Point(0, 490)
        Me.LayoutControlItem9.MaxSize = New System.Drawing.Size(0, 91)
        Me.LayoutControlItem9.MinSize = New System.Drawing.Size(222, 91)
        Me.LayoutControlItem9.Name = "LayoutControlItem9"
        Me.LayoutControlItem9.Size = New System.Drawing.Size(612, 91)
        Me.LayoutControlItem9.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem9.Text = "Selezionare tipo di impianto"
        Me.LayoutControlItem9.TextLocation = DevExpress.Utils.Locations.Top
        Me.LayoutControlItem9.TextSize = New System.Drawing.Size(230, 19)
        '
        'LayoutControlItem10
        '
        Me.LayoutControlItem10.Control = Me.SeparatorControl6
        Me.LayoutControlItem10.Location = New System.Drawing.Point(0, 581)
        Me.LayoutControlItem10.Name = "LayoutControlItem10"
        Me.LayoutControlItem10.Size = New System.Drawing.Size(612, 24)
        Me.LayoutControlItem10.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem10.TextVisible = False
        '
        'MasterRackItem
        '
        Me.MasterRackItem.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.MasterRackItem.AppearanceItemCaption.Options.UseFont = True
        Me.MasterRackItem.ContentVertAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.MasterRackItem.Control = Me.MasterRackCombo
        Me.MasterRackItem.Location = New System.Drawing.Point(0, 350)
        Me.MasterRackItem.Name = "MasterRackItem"
        Me.MasterRackItem.Size = New System.Drawing.Size(612, 46)
        Me.MasterRackItem.Text = "Select master rack"
        Me.MasterRackItem.TextLocation = DevExpress.Utils.Locations.Top
        Me.MasterRackItem.TextSize = New System.Drawing.Size(230, 19)
        Me.MasterRackItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem12
        '
        Me.LayoutControlItem12.Control = Me.SeparatorControl7
        Me.LayoutControlItem12.Location = New System.Drawing.Point(0, 396)
        Me.LayoutControlItem12.Name = "LayoutControlItem12"
        Me.LayoutControlItem12.Size = New System.Drawing.Size(612, 24)
        Me.LayoutControlItem12.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem12.TextVisible = False
        Me.LayoutControlItem12.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'ApplyPWDItem
        '
        Me.ApplyPWDItem.Control = Me.btnApplyPWD
        Me.ApplyPWDItem.Location = New System.Drawing.Point(272, 319)
        Me.ApplyPWDItem.MaxSize = New System.Drawing.Size(350, 31)
        Me.ApplyPWDItem.MinSize = New System.Drawing.Size(234, 31)
        Me.ApplyPWDItem.Name = "ApplyPWDItem"
        Me.ApplyPWDItem.Size = New System.Drawing.Size(340, 31)
        Me.ApplyPWDItem.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.ApplyPWDItem.TextSize = New System.Drawing.Size(0, 0)
        Me.ApplyPWDItem.TextVisible = False
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(0, 319)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(272, 31)
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'CLIENTDATAitem
        '
        Me.CLIENTDATAitem.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CLIENTDATAitem.AppearanceItemCaption.Options.UseFont = True
        Me.CLIENTDATAitem.Control = Me.CLIENTDATA
        Me.CLIENTDATAitem.Location = New System.Drawing.Point(0, 668)
        Me.CLIENTDATAitem.Name = "CLIENTDATAitem"
        Me.CLIENTDATAitem.Size = New System.Drawing.Size(612, 100)
        Me.CLIENTDATAitem.Text = "Note"
        Me.CLIENTDATAitem.TextLocation = DevExpress.Utils.Locations.Top
        Me.CLIENTDATAitem.TextSize = New System.Drawing.Size(230, 19)
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.SeparatorControl5
        Me.LayoutControlItem6.Location = New System.Drawing.Point(0, 644)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(612, 24)
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextVisible = False
        Me.LayoutControlItem6.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem11
        '
        Me.LayoutControlItem11.Control = Me.lblPwdHint
        Me.LayoutControlItem11.Location = New System.Drawing.Point(0, 275)
        Me.LayoutControlItem11.Name = "LayoutControlItem11"
        Me.LayoutControlItem11.Size = New System.Drawing.Size(612, 20)
        Me.LayoutControlItem11.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem11.TextVisible = False
        Me.LayoutControlItem11.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'SelectFirmwareCombo
        '
        Me.SelectFirmwareCombo.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.SelectFirmwareCombo.AppearanceItemCaption.Options.UseFont = True
        Me.SelectFirmwareCombo.ContentVertAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.SelectFirmwareCombo.Control = Me.FirmwareVersion
        Me.SelectFirmwareCombo.Location = New System.Drawing.Point(0, 420)
        Me.SelectFirmwareCombo.Name = "SelectFirmwareCombo"
        Me.SelectFirmwareCombo.Size = New System.Drawing.Size(612, 46)
        Me.SelectFirmwareCombo.Text = "Master firmware version"
        Me.SelectFirmwareCombo.TextLocation = DevExpress.Utils.Locations.Top
        Me.SelectFirmwareCombo.TextSize = New System.Drawing.Size(230, 19)
        '
        'LayoutControlItem14
        '
        Me.LayoutControlItem14.Control = Me.SeparatorControl8
        Me.LayoutControlItem14.Location = New System.Drawing.Point(0, 466)
        Me.LayoutControlItem14.Name = "LayoutControlItem14"
        Me.LayoutControlItem14.Size = New System.Drawing.Size(612, 24)
        Me.LayoutControlItem14.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem14.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(0, 819)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(636, 24)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'NewProject
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.INFO_CONFIGLayoutControl1ConvertedLayout)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "NewProject"
        Me.Size = New System.Drawing.Size(636, 843)
        CType(Me.INFO_CONFIGLayoutControl1ConvertedLayout, System.ComponentModel.ISupportInitialize).EndInit()
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.ResumeLayout(False)
        CType(Me.SeparatorControl8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FirmwareVersion.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SeparatorControl5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SeparatorControl7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MasterRackCombo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SeparatorControl6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckSystemType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckAccordingToNorm.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SeparatorControl4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SeparatorControl3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SeparatorControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SeparatorControl2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PROJ_DATE.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PROJ_DATE.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.INFO_PROJECTitem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PROJPWDitem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PROJAUTHitem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PROJNAMEitem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MasterRackItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ApplyPWDItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CLIENTDATAitem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SelectFirmwareCombo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PROJPWD As TextBox
    Friend WithEvents PROJAUTH As TextBox
    Friend WithEvents PROJNAME As TextBox
    Friend WithEvents CLIENTDATA As TextBox
    Friend WithEvents INFO_CONFIGLayoutControl1ConvertedLayout As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents INFO_PROJECTitem As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents PROJPWDitem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents PROJAUTHitem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents PROJNAMEitem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents CLIENTDATAitem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents SeparatorControl4 As DevExpress.XtraEditors.SeparatorControl
    Friend WithEvents SeparatorControl3 As DevExpress.XtraEditors.SeparatorControl
    Friend WithEvents SeparatorControl1 As DevExpress.XtraEditors.SeparatorControl
    Friend WithEvents SeparatorControl2 As DevExpress.XtraEditors.SeparatorControl
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents PROJ_DATE As DevExpress.XtraEditors.DateEdit
    Friend WithEvents LayoutControlItem7 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ckAccordingToNorm As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LayoutControlItem8 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents SeparatorControl6 As DevExpress.XtraEditors.SeparatorControl
    Friend WithEvents ckSystemType As DevExpress.XtraEditors.CheckedListBoxControl
    Friend WithEvents LayoutControlItem9 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem10 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents MasterRackCombo As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents MasterRackItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents SeparatorControl7 As DevExpress.XtraEditors.SeparatorControl
    Friend WithEvents LayoutControlItem12 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btnApplyPWD As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ApplyPWDItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents SeparatorControl5 As DevExpress.XtraEditors.SeparatorControl
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lblPwdHint As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControlItem11 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents SeparatorControl8 As DevExpress.XtraEditors.SeparatorControl
    Friend WithEvents FirmwareVersion As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents SelectFirmwareCombo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem14 As DevExpress.XtraLayout.LayoutControlItem
End Class
