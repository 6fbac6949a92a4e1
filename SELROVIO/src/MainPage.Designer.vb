Imports DevExpress.XtraBars.FluentDesignSystem
Imports DevExpress.XtraBars.Navigation
Imports DevExpress.XtraEditors
Imports DevExpress.XtraLayout
Imports TORVEREX
Imports System.Windows.Forms

Partial Class MainPage
    Inherits FluentDesignForm
    Implements ILocalizable, ISettingsUpdater

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuperToolTip1 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem1 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainPage))
        Me.LayoutControlMainPage = New DevExpress.XtraLayout.LayoutControl()
        Me.MenuControl = New DevExpress.XtraBars.Navigation.AccordionControl()
        Me.AccordionContentContainer1 = New DevExpress.XtraBars.Navigation.AccordionContentContainer()
        Me.languageCmb = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.FluentFormDefaultManager1 = New DevExpress.XtraBars.FluentDesignSystem.FluentFormDefaultManager(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Project = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.btnNew = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.btnOpen = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.tbtnLoadProject = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.btnSave = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.btnSaveAs = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.tbtnComp = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.Plant = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.ItemRack = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.Import = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.btnAddPlant = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.ItemMatrix = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.btnEV8Z = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.ItemModules = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.btnMZA_VA = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.MZAB_VA = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.btnMCM_VA = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.btnMIU_VA = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.ItemKeyboards = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.btnBM1T = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.btnBM7T = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.btnCMD = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.btnVVF = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.btnVVFP = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.btnISP = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.btnATI = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.Tool = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.btnHome = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.tbtnAddressBook = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.tbtnGroupManage = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.tBtnReport = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.btnSdCardWriter = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.tbtnCopyZone = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.tbtnPassword = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.AudioRepoMZV2 = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.Usb = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.btnDownload = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.tbnReboot = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.btnReadSystem = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.AppSettings = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.btnLanguage = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.ChangeStoreFolder = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.defaultSetting_btn = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.AutoSaveBtn = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.HelpButton = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.InfoButton = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.ComponentTreeList = New SELROVIO.ComponentsTreeList()
        Me.btnDiscardSettings = New DevExpress.XtraEditors.SimpleButton()
        Me.btnSaveSettings = New DevExpress.XtraEditors.SimpleButton()
        Me.PanelControlSettings = New DevExpress.XtraEditors.PanelControl()
        Me.lblVersion = New DevExpress.XtraEditors.LabelControl()
        Me.PictureEdit1 = New DevExpress.XtraEditors.PictureEdit()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlSettings = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlBtnSave = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlBtnDiscard = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlTreeList = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlMenu = New DevExpress.XtraLayout.LayoutControlItem()
        Me.SplitterItem1 = New DevExpress.XtraLayout.SplitterItem()
        Me.FluentDesignFormControl1 = New DevExpress.XtraBars.FluentDesignSystem.FluentDesignFormControl()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        CType(Me.LayoutControlMainPage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControlMainPage.SuspendLayout()
        CType(Me.MenuControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuControl.SuspendLayout()
        Me.AccordionContentContainer1.SuspendLayout()
        CType(Me.languageCmb.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FluentFormDefaultManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControlSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlSettings.SuspendLayout()
        CType(Me.PictureEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlBtnSave, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlBtnDiscard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlTreeList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitterItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FluentDesignFormControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControlMainPage
        '
        Me.LayoutControlMainPage.Controls.Add(Me.MenuControl)
        Me.LayoutControlMainPage.Controls.Add(Me.ComponentTreeList)
        Me.LayoutControlMainPage.Controls.Add(Me.btnDiscardSettings)
        Me.LayoutControlMainPage.Controls.Add(Me.btnSaveSettings)
        Me.LayoutControlMainPage.Controls.Add(Me.PanelControlSettings)
        Me.LayoutControlMainPage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControlMainPage.Location = New System.Drawing.Point(0, 37)
        Me.LayoutControlMainPage.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.LayoutControlMainPage.Name = "LayoutControlMainPage"
        Me.LayoutControlMainPage.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Nullable(Of System.Drawing.Rectangle)(New System.Drawing.Rectangle(1051, 376, 650, 400))
        Me.LayoutControlMainPage.OptionsFocus.EnableAutoTabOrder = False
        Me.LayoutControlMainPage.OptionsView.EnableTransparentBackColor = False
        Me.LayoutControlMainPage.Root = Me.Root
        Me.LayoutControlMainPage.Size = New System.Drawing.Size(1512, 1060)
        Me.LayoutControlMainPage.TabIndex = 0
        Me.LayoutControlMainPage.Text = "LayoutControl1"
        '
        'MenuControl
        '
        Me.MenuControl.Controls.Add(Me.AccordionContentContainer1)
        Me.MenuControl.Elements.AddRange(New DevExpress.XtraBars.Navigation.AccordionControlElement() {Me.Project, Me.Plant, Me.Tool, Me.Usb, Me.AppSettings})
        Me.MenuControl.Location = New System.Drawing.Point(0, 0)
        Me.MenuControl.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.MenuControl.Name = "MenuControl"
        Me.MenuControl.ResizeMode = DevExpress.XtraBars.Navigation.AccordionControlResizeMode.InnerResizeZone
        Me.MenuControl.ScrollBarMode = DevExpress.XtraBars.Navigation.ScrollBarMode.Touch
        Me.MenuControl.Size = New System.Drawing.Size(326, 1060)
        Me.MenuControl.StyleController = Me.LayoutControlMainPage
        Me.MenuControl.TabIndex = 1
        Me.MenuControl.ViewType = DevExpress.XtraBars.Navigation.AccordionControlViewType.HamburgerMenu
        '
        'AccordionContentContainer1
        '
        Me.AccordionContentContainer1.Controls.Add(Me.languageCmb)
        Me.AccordionContentContainer1.Controls.Add(Me.Label1)
        Me.AccordionContentContainer1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.AccordionContentContainer1.Name = "AccordionContentContainer1"
        Me.AccordionContentContainer1.Size = New System.Drawing.Size(304, 52)
        Me.AccordionContentContainer1.TabIndex = 8
        '
        'languageCmb
        '
        Me.languageCmb.Location = New System.Drawing.Point(152, 12)
        Me.languageCmb.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.languageCmb.MenuManager = Me.FluentFormDefaultManager1
        Me.languageCmb.Name = "languageCmb"
        Me.languageCmb.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.languageCmb.Size = New System.Drawing.Size(164, 22)
        Me.languageCmb.TabIndex = 1
        '
        'FluentFormDefaultManager1
        '
        Me.FluentFormDefaultManager1.CloseButtonAffectAllTabs = False
        Me.FluentFormDefaultManager1.DockingEnabled = False
        Me.FluentFormDefaultManager1.Form = Me
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Label1.Location = New System.Drawing.Point(36, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(113, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Choose language"
        '
        'Project
        '
        Me.Project.Appearance.Default.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(112, Byte), Integer))
        Me.Project.Appearance.Default.Options.UseForeColor = True
        Me.Project.Appearance.Disabled.ForeColor = System.Drawing.Color.DarkGray
        Me.Project.Appearance.Disabled.Options.UseForeColor = True
        Me.Project.Elements.AddRange(New DevExpress.XtraBars.Navigation.AccordionControlElement() {Me.btnNew, Me.btnOpen, Me.tbtnLoadProject, Me.btnSave, Me.btnSaveAs, Me.tbtnComp})
        Me.Project.Expanded = True
        Me.Project.Name = "Project"
        Me.Project.Text = "Project"
        '
        'btnNew
        '
        Me.btnNew.ImageOptions.SvgImage = CType(resources.GetObject("btnNew.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.btnNew.ImageOptions.SvgImageColorizationMode = DevExpress.Utils.SvgImageColorizationMode.None
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.btnNew.Text = "New"
        '
        'btnOpen
        '
        Me.btnOpen.ImageOptions.SvgImage = CType(resources.GetObject("btnOpen.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.btnOpen.ImageOptions.SvgImageColorizationMode = DevExpress.Utils.SvgImageColorizationMode.None
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.btnOpen.Text = "Open"
        '
        'tbtnLoadProject
        '
        Me.tbtnLoadProject.ImageOptions.SvgImage = CType(resources.GetObject("tbtnLoadProject.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.tbtnLoadProject.ImageOptions.SvgImageColorizationMode = DevExpress.Utils.SvgImageColorizationMode.None
        Me.tbtnLoadProject.Name = "tbtnLoadProject"
        Me.tbtnLoadProject.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.tbtnLoadProject.Text = "Load from SD card"
        '
        'btnSave
        '
        Me.btnSave.ImageOptions.SvgImage = CType(resources.GetObject("btnSave.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.btnSave.ImageOptions.SvgImageColorizationMode = DevExpress.Utils.SvgImageColorizationMode.None
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.btnSave.Text = "Save"
        '
        'btnSaveAs
        '
        Me.btnSaveAs.ImageOptions.SvgImage = CType(resources.GetObject("btnSaveAs.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.btnSaveAs.Name = "btnSaveAs"
        Me.btnSaveAs.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.btnSaveAs.Text = "Save As"
        '
        'tbtnComp
        '
        Me.tbtnComp.ImageOptions.SvgImage = CType(resources.GetObject("tbtnComp.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.tbtnComp.ImageOptions.SvgImageColorizationMode = DevExpress.Utils.SvgImageColorizationMode.None
        Me.tbtnComp.Name = "tbtnComp"
        Me.tbtnComp.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.tbtnComp.Text = "Verify"
        '
        'Plant
        '
        Me.Plant.Appearance.Default.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(112, Byte), Integer))
        Me.Plant.Appearance.Default.Options.UseForeColor = True
        Me.Plant.Appearance.Disabled.ForeColor = System.Drawing.Color.DarkGray
        Me.Plant.Appearance.Disabled.Options.UseForeColor = True
        Me.Plant.Elements.AddRange(New DevExpress.XtraBars.Navigation.AccordionControlElement() {Me.ItemRack, Me.ItemMatrix, Me.ItemKeyboards})
        Me.Plant.Expanded = True
        Me.Plant.Name = "Plant"
        Me.Plant.Text = "Setting Plant"
        Me.Plant.Visible = False
        '
        'ItemRack
        '
        Me.ItemRack.Appearance.Normal.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ItemRack.Appearance.Normal.Options.UseForeColor = True
        Me.ItemRack.Elements.AddRange(New DevExpress.XtraBars.Navigation.AccordionControlElement() {Me.Import, Me.btnAddPlant})
        Me.ItemRack.Name = "ItemRack"
        Me.ItemRack.Text = "Rack"
        '
        'Import
        '
        Me.Import.ImageOptions.SvgImageColorizationMode = DevExpress.Utils.SvgImageColorizationMode.CommonPalette
        Me.Import.Name = "Import"
        Me.Import.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.Import.Text = "Import"
        '
        'btnAddPlant
        '
        Me.btnAddPlant.ImageOptions.SvgImage = CType(resources.GetObject("btnAddPlant.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.btnAddPlant.ImageOptions.SvgImageColorizationMode = DevExpress.Utils.SvgImageColorizationMode.None
        Me.btnAddPlant.Name = "btnAddPlant"
        Me.btnAddPlant.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.btnAddPlant.Text = "Add"
        '
        'ItemMatrix
        '
        Me.ItemMatrix.Elements.AddRange(New DevExpress.XtraBars.Navigation.AccordionControlElement() {Me.btnEV8Z, Me.ItemModules})
        Me.ItemMatrix.Name = "ItemMatrix"
        Me.ItemMatrix.Text = "Matrix"
        '
        'btnEV8Z
        '
        Me.btnEV8Z.Appearance.Disabled.ForeColor = System.Drawing.Color.Gray
        Me.btnEV8Z.Appearance.Disabled.Options.UseForeColor = True
        Me.btnEV8Z.Appearance.Normal.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnEV8Z.Appearance.Normal.Options.UseForeColor = True
        Me.btnEV8Z.ImageOptions.AllowGlyphSkinning = DevExpress.Utils.DefaultBoolean.False
        Me.btnEV8Z.ImageOptions.SvgImage = CType(resources.GetObject("btnEV8Z.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.btnEV8Z.ImageOptions.SvgImageColorizationMode = DevExpress.Utils.SvgImageColorizationMode.None
        Me.btnEV8Z.Name = "btnEV8Z"
        Me.btnEV8Z.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.btnEV8Z.Text = "EV8Z"
        '
        'ItemModules
        '
        Me.ItemModules.Appearance.Disabled.ForeColor = System.Drawing.Color.Gray
        Me.ItemModules.Appearance.Disabled.Options.UseForeColor = True
        Me.ItemModules.Appearance.Normal.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ItemModules.Appearance.Normal.Options.UseForeColor = True
        Me.ItemModules.Elements.AddRange(New DevExpress.XtraBars.Navigation.AccordionControlElement() {Me.btnMZA_VA, Me.MZAB_VA, Me.btnMCM_VA, Me.btnMIU_VA})
        Me.ItemModules.Enabled = False
        Me.ItemModules.Name = "ItemModules"
        Me.ItemModules.Text = "Modules"
        '
        'btnMZA_VA
        '
        Me.btnMZA_VA.Appearance.Disabled.ForeColor = System.Drawing.Color.Gray
        Me.btnMZA_VA.Appearance.Disabled.Options.UseForeColor = True
        Me.btnMZA_VA.Appearance.Normal.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnMZA_VA.Appearance.Normal.Options.UseForeColor = True
        Me.btnMZA_VA.Name = "btnMZA_VA"
        Me.btnMZA_VA.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.btnMZA_VA.Text = "MZA-VA"
        '
        'MZAB_VA
        '
        Me.MZAB_VA.Appearance.Disabled.ForeColor = System.Drawing.Color.Gray
        Me.MZAB_VA.Appearance.Disabled.Options.UseForeColor = True
        Me.MZAB_VA.Appearance.Normal.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.MZAB_VA.Appearance.Normal.Options.UseForeColor = True
        Me.MZAB_VA.Name = "MZAB_VA"
        Me.MZAB_VA.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.MZAB_VA.Text = "MZAB-VA"
        '
        'btnMCM_VA
        '
        Me.btnMCM_VA.Appearance.Disabled.ForeColor = System.Drawing.Color.Gray
        Me.btnMCM_VA.Appearance.Disabled.Options.UseForeColor = True
        Me.btnMCM_VA.Appearance.Normal.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnMCM_VA.Appearance.Normal.Options.UseForeColor = True
        Me.btnMCM_VA.Name = "btnMCM_VA"
        Me.btnMCM_VA.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.btnMCM_VA.Text = "MCM-VA"
        '
        'btnMIU_VA
        '
        Me.btnMIU_VA.Appearance.Disabled.ForeColor = System.Drawing.Color.Gray
        Me.btnMIU_VA.Appearance.Disabled.Options.UseForeColor = True
        Me.btnMIU_VA.Appearance.Normal.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnMIU_VA.Appearance.Normal.Options.UseForeColor = True
        Me.btnMIU_VA.Name = "btnMIU_VA"
        Me.btnMIU_VA.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.btnMIU_VA.Text = "MIU-VA"
        '
        'ItemKeyboards
        '
        Me.ItemKeyboards.Appearance.Disabled.ForeColor = System.Drawing.Color.Gray
        Me.ItemKeyboards.Appearance.Disabled.Options.UseForeColor = True
        Me.ItemKeyboards.Appearance.Normal.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.ItemKeyboards.Appearance.Normal.Options.UseForeColor = True
        Me.ItemKeyboards.Elements.AddRange(New DevExpress.XtraBars.Navigation.AccordionControlElement() {Me.btnBM1T, Me.btnBM7T, Me.btnCMD, Me.btnVVF, Me.btnVVFP, Me.btnISP, Me.btnATI})
        Me.ItemKeyboards.Enabled = False
        Me.ItemKeyboards.Name = "ItemKeyboards"
        Me.ItemKeyboards.Text = "Keyboards"
        '
        'btnBM1T
        '
        Me.btnBM1T.Appearance.Disabled.ForeColor = System.Drawing.Color.Gray
        Me.btnBM1T.Appearance.Disabled.Options.UseForeColor = True
        Me.btnBM1T.Appearance.Normal.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnBM1T.Appearance.Normal.Options.UseForeColor = True
        Me.btnBM1T.ImageOptions.AllowGlyphSkinning = DevExpress.Utils.DefaultBoolean.True
        Me.btnBM1T.ImageOptions.SvgImage = My.Resources.Resources._49BMC1011
        Me.btnBM1T.Name = "btnBM1T"
        Me.btnBM1T.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.btnBM1T.Text = "BM1T-VA"
        '
        'btnBM7T
        '
        Me.btnBM7T.Appearance.Disabled.ForeColor = System.Drawing.Color.Gray
        Me.btnBM7T.Appearance.Disabled.Options.UseForeColor = True
        Me.btnBM7T.Appearance.Normal.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnBM7T.Appearance.Normal.Options.UseForeColor = True
        Me.btnBM7T.ImageOptions.AllowGlyphSkinning = DevExpress.Utils.DefaultBoolean.True
        Me.btnBM7T.ImageOptions.SvgImage = My.Resources.Resources._49BMC107
        Me.btnBM7T.Name = "btnBM7T"
        Me.btnBM7T.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.btnBM7T.Text = "BM7T-VA"
        '
        'btnCMD
        '
        Me.btnCMD.Appearance.Disabled.ForeColor = System.Drawing.Color.Gray
        Me.btnCMD.Appearance.Disabled.Options.UseForeColor = True
        Me.btnCMD.Appearance.Normal.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnCMD.Appearance.Normal.Options.UseForeColor = True
        Me.btnCMD.ImageOptions.AllowGlyphSkinning = DevExpress.Utils.DefaultBoolean.True
        Me.btnCMD.ImageOptions.SvgImage = My.Resources.Resources._49BMD110
        Me.btnCMD.Name = "btnCMD"
        Me.btnCMD.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.btnCMD.Text = "CMD-VA"
        '
        'btnVVF
        '
        Me.btnVVF.Appearance.Disabled.ForeColor = System.Drawing.Color.Gray
        Me.btnVVF.Appearance.Disabled.Options.UseForeColor = True
        Me.btnVVF.Appearance.Normal.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnVVF.Appearance.Normal.Options.UseForeColor = True
        Me.btnVVF.ImageOptions.AllowGlyphSkinning = DevExpress.Utils.DefaultBoolean.True
        Me.btnVVF.ImageOptions.SvgImage = My.Resources.Resources._49MVF101
        Me.btnVVF.Name = "btnVVF"
        Me.btnVVF.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.btnVVF.Text = "VVF-VA"
        '
        'btnVVFP
        '
        Me.btnVVFP.Appearance.Disabled.ForeColor = System.Drawing.Color.Gray
        Me.btnVVFP.Appearance.Disabled.Options.UseForeColor = True
        Me.btnVVFP.Appearance.Normal.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnVVFP.Appearance.Normal.Options.UseForeColor = True
        Me.btnVVFP.ImageOptions.AllowGlyphSkinning = DevExpress.Utils.DefaultBoolean.True
        Me.btnVVFP.ImageOptions.SvgImage = CType(resources.GetObject("btnVVFP.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.btnVVFP.Name = "btnVVFP"
        Me.btnVVFP.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        ToolTipItem1.AllowHtmlText = DevExpress.Utils.DefaultBoolean.True
        ToolTipItem1.Text = "<b>Base microfonica un tasto allarme</b>"
        SuperToolTip1.Items.Add(ToolTipItem1)
        Me.btnVVFP.SuperTip = SuperToolTip1
        Me.btnVVFP.Text = "VVFP-VA"
        '
        'btnISP
        '
        Me.btnISP.Appearance.Disabled.ForeColor = System.Drawing.Color.Gray
        Me.btnISP.Appearance.Disabled.Options.UseForeColor = True
        Me.btnISP.Appearance.Normal.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnISP.Appearance.Normal.Options.UseForeColor = True
        Me.btnISP.ImageOptions.AllowGlyphSkinning = DevExpress.Utils.DefaultBoolean.True
        Me.btnISP.ImageOptions.SvgImage = My.Resources.Resources._49PMS101
        Me.btnISP.Name = "btnISP"
        Me.btnISP.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.btnISP.Text = "ISP1000"
        '
        'btnATI
        '
        Me.btnATI.Appearance.Disabled.ForeColor = System.Drawing.Color.Gray
        Me.btnATI.Appearance.Disabled.Options.UseForeColor = True
        Me.btnATI.Appearance.Normal.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnATI.Appearance.Normal.Options.UseForeColor = True
        Me.btnATI.ImageOptions.AllowGlyphSkinning = DevExpress.Utils.DefaultBoolean.True
        Me.btnATI.ImageOptions.SvgImage = My.Resources.Resources._49BME101
        Me.btnATI.Name = "btnATI"
        Me.btnATI.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.btnATI.Text = "ATI1000R"
        '
        'Tool
        '
        Me.Tool.Appearance.Default.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(112, Byte), Integer))
        Me.Tool.Appearance.Default.Options.UseForeColor = True
        Me.Tool.Appearance.Disabled.ForeColor = System.Drawing.Color.DarkGray
        Me.Tool.Appearance.Disabled.Options.UseForeColor = True
        Me.Tool.Elements.AddRange(New DevExpress.XtraBars.Navigation.AccordionControlElement() {Me.btnHome, Me.tbtnAddressBook, Me.tbtnGroupManage, Me.tBtnReport, Me.btnSdCardWriter, Me.tbtnCopyZone, Me.tbtnPassword, Me.AudioRepoMZV2})
        Me.Tool.Expanded = True
        Me.Tool.Name = "Tool"
        Me.Tool.Text = "Tool"
        '
        'btnHome
        '
        Me.btnHome.ImageOptions.SvgImage = CType(resources.GetObject("btnHome.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.btnHome.Name = "btnHome"
        Me.btnHome.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.btnHome.Text = "Home"
        '
        'tbtnAddressBook
        '
        Me.tbtnAddressBook.ImageOptions.SvgImage = CType(resources.GetObject("tbtnAddressBook.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.tbtnAddressBook.ImageOptions.SvgImageColorizationMode = DevExpress.Utils.SvgImageColorizationMode.None
        Me.tbtnAddressBook.Name = "tbtnAddressBook"
        Me.tbtnAddressBook.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.tbtnAddressBook.Text = "Rubrica"
        '
        'tbtnGroupManage
        '
        Me.tbtnGroupManage.ImageOptions.SvgImage = CType(resources.GetObject("tbtnGroupManage.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.tbtnGroupManage.ImageOptions.SvgImageColorizationMode = DevExpress.Utils.SvgImageColorizationMode.None
        Me.tbtnGroupManage.Name = "tbtnGroupManage"
        Me.tbtnGroupManage.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.tbtnGroupManage.Text = "Group"
        '
        'tBtnReport
        '
        Me.tBtnReport.ImageOptions.SvgImage = CType(resources.GetObject("tBtnReport.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.tBtnReport.ImageOptions.SvgImageColorizationMode = DevExpress.Utils.SvgImageColorizationMode.None
        Me.tBtnReport.Name = "tBtnReport"
        Me.tBtnReport.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.tBtnReport.Text = "Build Report"
        '
        'btnSdCardWriter
        '
        Me.btnSdCardWriter.ImageOptions.SvgImage = CType(resources.GetObject("btnSdCardWriter.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.btnSdCardWriter.ImageOptions.SvgImageColorizationMode = DevExpress.Utils.SvgImageColorizationMode.None
        Me.btnSdCardWriter.Name = "btnSdCardWriter"
        Me.btnSdCardWriter.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.btnSdCardWriter.Text = "SD Card Builder"
        '
        'tbtnCopyZone
        '
        Me.tbtnCopyZone.ImageOptions.SvgImage = CType(resources.GetObject("tbtnCopyZone.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.tbtnCopyZone.ImageOptions.SvgImageColorizationMode = DevExpress.Utils.SvgImageColorizationMode.None
        Me.tbtnCopyZone.Name = "tbtnCopyZone"
        Me.tbtnCopyZone.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.tbtnCopyZone.Text = "Copy zone parameters"
        '
        'tbtnPassword
        '
        Me.tbtnPassword.ImageOptions.SvgImage = CType(resources.GetObject("tbtnPassword.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.tbtnPassword.ImageOptions.SvgImageColorizationMode = DevExpress.Utils.SvgImageColorizationMode.None
        Me.tbtnPassword.Name = "tbtnPassword"
        Me.tbtnPassword.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.tbtnPassword.Text = "Password"
        '
        'AudioRepoMZV2
        '
        Me.AudioRepoMZV2.ImageOptions.SvgImage = CType(resources.GetObject("AudioRepoMZV2.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.AudioRepoMZV2.ImageOptions.SvgImageColorizationMode = DevExpress.Utils.SvgImageColorizationMode.None
        Me.AudioRepoMZV2.Name = "AudioRepoMZV2"
        Me.AudioRepoMZV2.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.AudioRepoMZV2.Text = "MzV2 audio repository"
        '
        'Usb
        '
        Me.Usb.Appearance.Default.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(112, Byte), Integer))
        Me.Usb.Appearance.Default.Options.UseForeColor = True
        Me.Usb.Appearance.Disabled.ForeColor = System.Drawing.Color.DarkGray
        Me.Usb.Appearance.Disabled.Options.UseForeColor = True
        Me.Usb.Elements.AddRange(New DevExpress.XtraBars.Navigation.AccordionControlElement() {Me.btnDownload, Me.tbnReboot, Me.btnReadSystem})
        Me.Usb.Expanded = True
        Me.Usb.Name = "Usb"
        Me.Usb.Text = "Usb "
        '
        'btnDownload
        '
        Me.btnDownload.ImageOptions.SvgImage = CType(resources.GetObject("btnDownload.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.btnDownload.ImageOptions.SvgImageColorizationMode = DevExpress.Utils.SvgImageColorizationMode.None
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.btnDownload.Text = "Download plant"
        '
        'tbnReboot
        '
        Me.tbnReboot.ImageOptions.SvgImage = CType(resources.GetObject("tbnReboot.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.tbnReboot.ImageOptions.SvgImageColorizationMode = DevExpress.Utils.SvgImageColorizationMode.Full
        Me.tbnReboot.Name = "tbnReboot"
        Me.tbnReboot.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.tbnReboot.Text = "Reboot"
        '
        'btnReadSystem
        '
        Me.btnReadSystem.ImageOptions.SvgImage = CType(resources.GetObject("btnReadSystem.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.btnReadSystem.ImageOptions.SvgImageColorizationMode = DevExpress.Utils.SvgImageColorizationMode.None
        Me.btnReadSystem.Name = "btnReadSystem"
        Me.btnReadSystem.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.btnReadSystem.Text = "Read System Log"
        '
        'AppSettings
        '
        Me.AppSettings.Appearance.Default.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(112, Byte), Integer))
        Me.AppSettings.Appearance.Default.Options.UseForeColor = True
        Me.AppSettings.Elements.AddRange(New DevExpress.XtraBars.Navigation.AccordionControlElement() {Me.btnLanguage, Me.ChangeStoreFolder, Me.defaultSetting_btn, Me.AutoSaveBtn, Me.HelpButton, Me.InfoButton})
        Me.AppSettings.Expanded = True
        Me.AppSettings.Name = "AppSettings"
        Me.AppSettings.Text = "Application Settings"
        '
        'btnLanguage
        '
        Me.btnLanguage.Appearance.Default.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLanguage.Appearance.Default.Options.UseFont = True
        Me.btnLanguage.ContentContainer = Me.AccordionContentContainer1
        Me.btnLanguage.HeaderTemplate.AddRange(New DevExpress.XtraBars.Navigation.HeaderElementInfo() {New DevExpress.XtraBars.Navigation.HeaderElementInfo(DevExpress.XtraBars.Navigation.HeaderElementType.Image), New DevExpress.XtraBars.Navigation.HeaderElementInfo(DevExpress.XtraBars.Navigation.HeaderElementType.Text), New DevExpress.XtraBars.Navigation.HeaderElementInfo(DevExpress.XtraBars.Navigation.HeaderElementType.HeaderControl, DevExpress.XtraBars.Navigation.HeaderElementAlignment.Right), New DevExpress.XtraBars.Navigation.HeaderElementInfo(DevExpress.XtraBars.Navigation.HeaderElementType.ContextButtons, DevExpress.XtraBars.Navigation.HeaderElementAlignment.Right)})
        Me.btnLanguage.ImageOptions.SvgImage = CType(resources.GetObject("btnLanguage.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.btnLanguage.Name = "btnLanguage"
        Me.btnLanguage.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.btnLanguage.Text = "Languages"
        '
        'ChangeStoreFolder
        '
        Me.ChangeStoreFolder.ImageOptions.SvgImage = CType(resources.GetObject("ChangeStoreFolder.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.ChangeStoreFolder.Name = "ChangeStoreFolder"
        Me.ChangeStoreFolder.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.ChangeStoreFolder.Text = "Change store folder"
        '
        'defaultSetting_btn
        '
        Me.defaultSetting_btn.ImageOptions.SvgImage = CType(resources.GetObject("defaultSetting_btn.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.defaultSetting_btn.Name = "defaultSetting_btn"
        Me.defaultSetting_btn.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.defaultSetting_btn.Text = "Default zone parameters"
        '
        'AutoSaveBtn
        '
        Me.AutoSaveBtn.ImageOptions.SvgImage = CType(resources.GetObject("AutoSaveBtn.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.AutoSaveBtn.Name = "AutoSaveBtn"
        Me.AutoSaveBtn.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.AutoSaveBtn.Text = "AutoSave parameters"
        '
        'HelpButton
        '
        Me.HelpButton.ImageOptions.SvgImage = CType(resources.GetObject("HelpButton.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.HelpButton.Name = "HelpButton"
        Me.HelpButton.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.HelpButton.Text = "Help"
        '
        'InfoButton
        '
        Me.InfoButton.ImageOptions.SvgImage = CType(resources.GetObject("InfoButton.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.InfoButton.ImageOptions.SvgImageColorizationMode = DevExpress.Utils.SvgImageColorizationMode.None
        Me.InfoButton.Name = "InfoButton"
        Me.InfoButton.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.InfoButton.Text = "Info"
        '
        'ComponentTreeList
        '
        Me.ComponentTreeList.Location = New System.Drawing.Point(330, 0)
        Me.ComponentTreeList.Margin = New System.Windows.Forms.Padding(5)
        Me.ComponentTreeList.MinimumSize = New System.Drawing.Size(214, 0)
        Me.ComponentTreeList.Name = "ComponentTreeList"
        Me.ComponentTreeList.Size = New System.Drawing.Size(214, 1060)
        Me.ComponentTreeList.TabIndex = 5
        '
        'btnDiscardSettings
        '
        Me.btnDiscardSettings.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.btnDiscardSettings.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.btnDiscardSettings.Appearance.Options.UseBackColor = True
        Me.btnDiscardSettings.Location = New System.Drawing.Point(1446, 1031)
        Me.btnDiscardSettings.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnDiscardSettings.Name = "btnDiscardSettings"
        Me.btnDiscardSettings.Size = New System.Drawing.Size(64, 27)
        Me.btnDiscardSettings.StyleController = Me.LayoutControlMainPage
        Me.btnDiscardSettings.TabIndex = 4
        Me.btnDiscardSettings.Text = "Discard"
        '
        'btnSaveSettings
        '
        Me.btnSaveSettings.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.btnSaveSettings.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.btnSaveSettings.Appearance.ForeColor = System.Drawing.Color.White
        Me.btnSaveSettings.Appearance.Options.UseBackColor = True
        Me.btnSaveSettings.Appearance.Options.UseForeColor = True
        Me.btnSaveSettings.AppearanceDisabled.BackColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.btnSaveSettings.AppearanceDisabled.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.btnSaveSettings.AppearanceDisabled.ForeColor = System.Drawing.Color.White
        Me.btnSaveSettings.AppearanceDisabled.Options.UseBackColor = True
        Me.btnSaveSettings.AppearanceDisabled.Options.UseForeColor = True
        Me.btnSaveSettings.Location = New System.Drawing.Point(1368, 1031)
        Me.btnSaveSettings.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnSaveSettings.Name = "btnSaveSettings"
        Me.btnSaveSettings.Size = New System.Drawing.Size(64, 27)
        Me.btnSaveSettings.StyleController = Me.LayoutControlMainPage
        Me.btnSaveSettings.TabIndex = 0
        Me.btnSaveSettings.Text = "Save"
        '
        'PanelControlSettings
        '
        Me.PanelControlSettings.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControlSettings.Controls.Add(Me.lblVersion)
        Me.PanelControlSettings.Controls.Add(Me.PictureEdit1)
        Me.PanelControlSettings.Location = New System.Drawing.Point(558, 0)
        Me.PanelControlSettings.LookAndFeel.UseDefaultLookAndFeel = False
        Me.PanelControlSettings.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.PanelControlSettings.Name = "PanelControlSettings"
        Me.PanelControlSettings.Size = New System.Drawing.Size(954, 1029)
        Me.PanelControlSettings.TabIndex = 3
        '
        'lblVersion
        '
        Me.lblVersion.Appearance.Font = New System.Drawing.Font("Tahoma", 24.0!, System.Drawing.FontStyle.Bold)
        Me.lblVersion.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.lblVersion.Appearance.Options.UseFont = True
        Me.lblVersion.Appearance.Options.UseForeColor = True
        Me.lblVersion.Appearance.Options.UseTextOptions = True
        Me.lblVersion.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lblVersion.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.lblVersion.Location = New System.Drawing.Point(312, 502)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(0, 48)
        Me.lblVersion.TabIndex = 1
        '
        'PictureEdit1
        '
        Me.PictureEdit1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureEdit1.Location = New System.Drawing.Point(0, 0)
        Me.PictureEdit1.Margin = New System.Windows.Forms.Padding(10)
        Me.PictureEdit1.MenuManager = Me.FluentFormDefaultManager1
        Me.PictureEdit1.Name = "PictureEdit1"
        Me.PictureEdit1.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PictureEdit1.Properties.Appearance.Options.UseBackColor = True
        Me.PictureEdit1.Properties.Appearance.Options.UseTextOptions = True
        Me.PictureEdit1.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.PictureEdit1.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.PictureEdit1.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictureEdit1.Properties.Caption.Alignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.PictureEdit1.Properties.Caption.Appearance.Font = New System.Drawing.Font("Tahoma", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PictureEdit1.Properties.Caption.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.PictureEdit1.Properties.Caption.Appearance.Options.UseBackColor = True
        Me.PictureEdit1.Properties.Caption.Appearance.Options.UseFont = True
        Me.PictureEdit1.Properties.Caption.Appearance.Options.UseForeColor = True
        Me.PictureEdit1.Properties.Caption.Appearance.Options.UseTextOptions = True
        Me.PictureEdit1.Properties.Caption.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.PictureEdit1.Properties.Caption.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.PictureEdit1.Properties.Caption.ContentPadding = New System.Windows.Forms.Padding(0, 320, 0, 0)
        Me.PictureEdit1.Properties.Padding = New System.Windows.Forms.Padding(10)
        Me.PictureEdit1.Properties.ShowCameraMenuItem = DevExpress.XtraEditors.Controls.CameraMenuItemVisibility.Auto
        Me.PictureEdit1.Size = New System.Drawing.Size(954, 1029)
        Me.PictureEdit1.TabIndex = 0
        '
        'Root
        '
        Me.Root.AppearanceGroup.BackColor = System.Drawing.SystemColors.Menu
        Me.Root.AppearanceGroup.Options.UseBackColor = True
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.True
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlSettings, Me.LayoutControlBtnSave, Me.LayoutControlBtnDiscard, Me.EmptySpaceItem1, Me.EmptySpaceItem2, Me.LayoutControlTreeList, Me.LayoutControlMenu, Me.SplitterItem1})
        Me.Root.Name = "Root"
        Me.Root.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.Root.Size = New System.Drawing.Size(1512, 1060)
        Me.Root.TextVisible = False
        '
        'LayoutControlSettings
        '
        Me.LayoutControlSettings.Control = Me.PanelControlSettings
        Me.LayoutControlSettings.Location = New System.Drawing.Point(558, 0)
        Me.LayoutControlSettings.MinSize = New System.Drawing.Size(1, 1)
        Me.LayoutControlSettings.Name = "LayoutControlSettings"
        Me.LayoutControlSettings.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlSettings.Size = New System.Drawing.Size(954, 1029)
        Me.LayoutControlSettings.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlSettings.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlSettings.TextVisible = False
        '
        'LayoutControlBtnSave
        '
        Me.LayoutControlBtnSave.Control = Me.btnSaveSettings
        Me.LayoutControlBtnSave.Location = New System.Drawing.Point(1366, 1029)
        Me.LayoutControlBtnSave.Name = "LayoutControlBtnSave"
        Me.LayoutControlBtnSave.Size = New System.Drawing.Size(68, 31)
        Me.LayoutControlBtnSave.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlBtnSave.TextVisible = False
        '
        'LayoutControlBtnDiscard
        '
        Me.LayoutControlBtnDiscard.Control = Me.btnDiscardSettings
        Me.LayoutControlBtnDiscard.Location = New System.Drawing.Point(1444, 1029)
        Me.LayoutControlBtnDiscard.Name = "LayoutControlBtnDiscard"
        Me.LayoutControlBtnDiscard.Size = New System.Drawing.Size(68, 31)
        Me.LayoutControlBtnDiscard.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlBtnDiscard.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(558, 1029)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(808, 31)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(1434, 1029)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(10, 31)
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlTreeList
        '
        Me.LayoutControlTreeList.Control = Me.ComponentTreeList
        Me.LayoutControlTreeList.Location = New System.Drawing.Point(328, 0)
        Me.LayoutControlTreeList.Name = "LayoutControlTreeList"
        Me.LayoutControlTreeList.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 0, 0)
        Me.LayoutControlTreeList.Size = New System.Drawing.Size(218, 1060)
        Me.LayoutControlTreeList.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlTreeList.TextVisible = False
        '
        'LayoutControlMenu
        '
        Me.LayoutControlMenu.Control = Me.MenuControl
        Me.LayoutControlMenu.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlMenu.MinSize = New System.Drawing.Size(61, 20)
        Me.LayoutControlMenu.Name = "LayoutControlMenu"
        Me.LayoutControlMenu.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 2, 0, 0)
        Me.LayoutControlMenu.Size = New System.Drawing.Size(328, 1060)
        Me.LayoutControlMenu.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlMenu.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlMenu.TextVisible = False
        '
        'SplitterItem1
        '
        Me.SplitterItem1.AllowHotTrack = True
        Me.SplitterItem1.Location = New System.Drawing.Point(546, 0)
        Me.SplitterItem1.Name = "SplitterItem1"
        Me.SplitterItem1.ShowInCustomizationForm = False
        Me.SplitterItem1.Size = New System.Drawing.Size(12, 1060)
        '
        'FluentDesignFormControl1
        '
        Me.FluentDesignFormControl1.FluentDesignForm = Me
        Me.FluentDesignFormControl1.Location = New System.Drawing.Point(0, 0)
        Me.FluentDesignFormControl1.Manager = Me.FluentFormDefaultManager1
        Me.FluentDesignFormControl1.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.FluentDesignFormControl1.Name = "FluentDesignFormControl1"
        Me.FluentDesignFormControl1.Size = New System.Drawing.Size(1512, 37)
        Me.FluentDesignFormControl1.TabIndex = 2
        Me.FluentDesignFormControl1.TabStop = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'MainPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1512, 1097)
        Me.Controls.Add(Me.LayoutControlMainPage)
        Me.Controls.Add(Me.FluentDesignFormControl1)
        Me.FluentDesignFormControl = Me.FluentDesignFormControl1
        Me.IconOptions.Icon = CType(resources.GetObject("MainPage.IconOptions.Icon"), System.Drawing.Icon)
        Me.LookAndFeel.SkinName = "Bravotro"
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.Name = "MainPage"
        Me.NavigationControl = Me.MenuControl
        Me.ShowText = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MainPage"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.LayoutControlMainPage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControlMainPage.ResumeLayout(False)
        CType(Me.MenuControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuControl.ResumeLayout(False)
        Me.AccordionContentContainer1.ResumeLayout(False)
        Me.AccordionContentContainer1.PerformLayout()
        CType(Me.languageCmb.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FluentFormDefaultManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControlSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlSettings.ResumeLayout(False)
        Me.PanelControlSettings.PerformLayout()
        CType(Me.PictureEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlSettings, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlBtnSave, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlBtnDiscard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlTreeList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SplitterItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FluentDesignFormControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
