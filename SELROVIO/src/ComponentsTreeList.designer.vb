<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ComponentsTreeList
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ComponentsTreeList))
        Me.TreeList = New DevExpress.XtraTreeList.TreeList()
        Me.ContextMenuNodeOptions = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TSAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuAddChild = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TsTextBoxMatrix = New System.Windows.Forms.ToolStripTextBox()
        Me.TsmItemAddEV8Z = New System.Windows.Forms.ToolStripMenuItem()
        Me.TsmItemAddCEV1000S22 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TsmItemAddCEV1000S24 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TsmItemAddCEV1000S28 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TsmItemAddCEV1000S22MIO = New System.Windows.Forms.ToolStripMenuItem()
        Me.TsTextBoxDevices = New System.Windows.Forms.ToolStripTextBox()
        Me.TsmItemAddBM1T = New System.Windows.Forms.ToolStripMenuItem()
        Me.TsmItemAddBM7T = New System.Windows.Forms.ToolStripMenuItem()
        Me.TsmItemAddBMD = New System.Windows.Forms.ToolStripMenuItem()
        Me.TsmItemAddVVF = New System.Windows.Forms.ToolStripMenuItem()
        Me.TsmItemAddVVFP = New System.Windows.Forms.ToolStripMenuItem()
        Me.TsmItemAddISP1000 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TsmItemAddATI1000R = New System.Windows.Forms.ToolStripMenuItem()
        Me.TsTextBoxModules = New System.Windows.Forms.ToolStripTextBox()
        Me.TsmItemAddMZA = New System.Windows.Forms.ToolStripMenuItem()
        Me.TsmItemAddMZV2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TsmItemAddMZAB = New System.Windows.Forms.ToolStripMenuItem()
        Me.TsmItemAddMCM = New System.Windows.Forms.ToolStripMenuItem()
        Me.TsmItemAddMIU = New System.Windows.Forms.ToolStripMenuItem()
        Me.TsmItemAddBM1V2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TsmItemAddBM7V2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TsmItemAddBMD2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TsDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSRack = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DuplicateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.TextEditSearchNode = New DevExpress.XtraEditors.TextEdit()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.images = New DevExpress.Utils.ImageCollection(Me.components)
        Me.svgImages = New DevExpress.Utils.SvgImageCollection(Me.components)
        CType(Me.TreeList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuNodeOptions.SuspendLayout()
        Me.ContextMenuAddChild.SuspendLayout()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.TextEditSearchNode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.images, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.svgImages, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TreeList
        '
        Me.TreeList.Appearance.Caption.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Bold)
        Me.TreeList.Appearance.Caption.Options.UseFont = True
        Me.TreeList.Appearance.HorzLine.BackColor = System.Drawing.Color.Transparent
        Me.TreeList.Appearance.HorzLine.Options.UseBackColor = True
        Me.TreeList.Appearance.Separator.BackColor = System.Drawing.Color.Transparent
        Me.TreeList.Appearance.Separator.Options.UseBackColor = True
        Me.TreeList.Appearance.TreeLine.BackColor = System.Drawing.Color.Transparent
        Me.TreeList.Appearance.TreeLine.Options.UseBackColor = True
        Me.TreeList.Appearance.VertLine.BackColor = System.Drawing.Color.Transparent
        Me.TreeList.Appearance.VertLine.Options.UseBackColor = True
        Me.TreeList.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.TreeList.ContextMenuStrip = Me.ContextMenuNodeOptions
        Me.TreeList.KeyFieldName = ""
        Me.TreeList.Location = New System.Drawing.Point(2, 107)
        Me.TreeList.LookAndFeel.SkinName = "Bravotro"
        Me.TreeList.LookAndFeel.UseDefaultLookAndFeel = False
        Me.TreeList.MinWidth = 23
        Me.TreeList.Name = "TreeList"
        Me.TreeList.OptionsBehavior.ReadOnly = True
        Me.TreeList.OptionsMenu.ShowExpandCollapseItems = False
        Me.TreeList.OptionsView.ShowColumns = False
        Me.TreeList.OptionsView.ShowIndicator = False
        Me.TreeList.ParentFieldName = ""
        Me.TreeList.Size = New System.Drawing.Size(316, 330)
        Me.TreeList.TabIndex = 0
        Me.TreeList.TreeLevelWidth = 21
        '
        'ContextMenuNodeOptions
        '
        Me.ContextMenuNodeOptions.BackColor = System.Drawing.Color.White
        Me.ContextMenuNodeOptions.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ContextMenuNodeOptions.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSAdd, Me.TsDelete, Me.TSRack, Me.ToolStripMenuItem5, Me.ToolStripMenuItem6, Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem1, Me.DuplicateToolStripMenuItem})
        Me.ContextMenuNodeOptions.Name = "ContextMenuAddChild"
        Me.ContextMenuNodeOptions.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ContextMenuNodeOptions.Size = New System.Drawing.Size(169, 236)
        '
        'TSAdd
        '
        Me.TSAdd.DropDown = Me.ContextMenuAddChild
        Me.TSAdd.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.TSAdd.Image = CType(resources.GetObject("TSAdd.Image"), System.Drawing.Image)
        Me.TSAdd.Name = "TSAdd"
        Me.TSAdd.Size = New System.Drawing.Size(168, 30)
        Me.TSAdd.Tag = "add"
        Me.TSAdd.Text = "Add"
        '
        'ContextMenuAddChild
        '
        Me.ContextMenuAddChild.BackColor = System.Drawing.Color.White
        Me.ContextMenuAddChild.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ContextMenuAddChild.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TsTextBoxMatrix, Me.TsmItemAddEV8Z, Me.TsmItemAddCEV1000S22, Me.TsmItemAddCEV1000S24, Me.TsmItemAddCEV1000S28, Me.TsmItemAddCEV1000S22MIO, Me.TsTextBoxDevices, Me.TsmItemAddBM1T, Me.TsmItemAddBM7T, Me.TsmItemAddBMD, Me.TsmItemAddVVF, Me.TsmItemAddVVFP, Me.TsmItemAddISP1000, Me.TsmItemAddATI1000R, Me.TsTextBoxModules, Me.TsmItemAddMZA, Me.TsmItemAddMZV2, Me.TsmItemAddMZAB, Me.TsmItemAddMCM, Me.TsmItemAddMIU, Me.TsmItemAddBM1V2, Me.TsmItemAddBM7V2, Me.TsmItemAddBMD2})
        Me.ContextMenuAddChild.Name = "ContextMenuStrip1"
        Me.ContextMenuAddChild.OwnerItem = Me.TSAdd
        Me.ContextMenuAddChild.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ContextMenuAddChild.Size = New System.Drawing.Size(211, 578)
        '
        'TsTextBoxMatrix
        '
        Me.TsTextBoxMatrix.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TsTextBoxMatrix.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.TsTextBoxMatrix.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.TsTextBoxMatrix.Name = "TsTextBoxMatrix"
        Me.TsTextBoxMatrix.Size = New System.Drawing.Size(100, 20)
        Me.TsTextBoxMatrix.Tag = "matrix"
        Me.TsTextBoxMatrix.Text = "Matrix"
        '
        'TsmItemAddEV8Z
        '
        Me.TsmItemAddEV8Z.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.TsmItemAddEV8Z.Name = "TsmItemAddEV8Z"
        Me.TsmItemAddEV8Z.Size = New System.Drawing.Size(210, 24)
        Me.TsmItemAddEV8Z.Tag = "matrix"
        Me.TsmItemAddEV8Z.Text = "MX8"
        '
        'TsmItemAddCEV1000S22
        '
        Me.TsmItemAddCEV1000S22.Name = "TsmItemAddCEV1000S22"
        Me.TsmItemAddCEV1000S22.Size = New System.Drawing.Size(210, 24)
        Me.TsmItemAddCEV1000S22.Tag = "cev"
        Me.TsmItemAddCEV1000S22.Text = "CEV1000S-2.2"
        '
        'TsmItemAddCEV1000S24
        '
        Me.TsmItemAddCEV1000S24.Name = "TsmItemAddCEV1000S24"
        Me.TsmItemAddCEV1000S24.Size = New System.Drawing.Size(210, 24)
        Me.TsmItemAddCEV1000S24.Tag = "cev"
        Me.TsmItemAddCEV1000S24.Text = "CEV1000S-2.4"
        '
        'TsmItemAddCEV1000S28
        '
        Me.TsmItemAddCEV1000S28.Name = "TsmItemAddCEV1000S28"
        Me.TsmItemAddCEV1000S28.Size = New System.Drawing.Size(210, 24)
        Me.TsmItemAddCEV1000S28.Tag = "cev"
        Me.TsmItemAddCEV1000S28.Text = "CEV1000S-2.8"
        '
        'TsmItemAddCEV1000S22MIO
        '
        Me.TsmItemAddCEV1000S22MIO.Name = "TsmItemAddCEV1000S22MIO"
        Me.TsmItemAddCEV1000S22MIO.Size = New System.Drawing.Size(210, 24)
        Me.TsmItemAddCEV1000S22MIO.Tag = "cev"
        Me.TsmItemAddCEV1000S22MIO.Text = "CEV1000S-2.2MIO"
        '
        'TsTextBoxDevices
        '
        Me.TsTextBoxDevices.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TsTextBoxDevices.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.TsTextBoxDevices.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.TsTextBoxDevices.Name = "TsTextBoxDevices"
        Me.TsTextBoxDevices.Size = New System.Drawing.Size(100, 20)
        Me.TsTextBoxDevices.Tag = "device"
        Me.TsTextBoxDevices.Text = "Devices"
        '
        'TsmItemAddBM1T
        '
        Me.TsmItemAddBM1T.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.TsmItemAddBM1T.Name = "TsmItemAddBM1T"
        Me.TsmItemAddBM1T.Size = New System.Drawing.Size(210, 24)
        Me.TsmItemAddBM1T.Tag = "device"
        Me.TsmItemAddBM1T.Text = "BM1T-VA"
        '
        'TsmItemAddBM7T
        '
        Me.TsmItemAddBM7T.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.TsmItemAddBM7T.Name = "TsmItemAddBM7T"
        Me.TsmItemAddBM7T.Size = New System.Drawing.Size(210, 24)
        Me.TsmItemAddBM7T.Tag = "device"
        Me.TsmItemAddBM7T.Text = "BM7T-VA"
        '
        'TsmItemAddBMD
        '
        Me.TsmItemAddBMD.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.TsmItemAddBMD.Name = "TsmItemAddBMD"
        Me.TsmItemAddBMD.Size = New System.Drawing.Size(210, 24)
        Me.TsmItemAddBMD.Tag = "device"
        Me.TsmItemAddBMD.Text = "BMD-VA"
        '
        'TsmItemAddVVF
        '
        Me.TsmItemAddVVF.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.TsmItemAddVVF.Name = "TsmItemAddVVF"
        Me.TsmItemAddVVF.Size = New System.Drawing.Size(210, 24)
        Me.TsmItemAddVVF.Tag = "device"
        Me.TsmItemAddVVF.Text = "VVF-VA"
        '
        'TsmItemAddVVFP
        '
        Me.TsmItemAddVVFP.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.TsmItemAddVVFP.Name = "TsmItemAddVVFP"
        Me.TsmItemAddVVFP.Size = New System.Drawing.Size(210, 24)
        Me.TsmItemAddVVFP.Tag = "device"
        Me.TsmItemAddVVFP.Text = "VVFP-VA"
        '
        'TsmItemAddISP1000
        '
        Me.TsmItemAddISP1000.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.TsmItemAddISP1000.Name = "TsmItemAddISP1000"
        Me.TsmItemAddISP1000.Size = New System.Drawing.Size(210, 24)
        Me.TsmItemAddISP1000.Tag = "device"
        Me.TsmItemAddISP1000.Text = "ISP1000"
        '
        'TsmItemAddATI1000R
        '
        Me.TsmItemAddATI1000R.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.TsmItemAddATI1000R.Name = "TsmItemAddATI1000R"
        Me.TsmItemAddATI1000R.Size = New System.Drawing.Size(210, 24)
        Me.TsmItemAddATI1000R.Tag = "device"
        Me.TsmItemAddATI1000R.Text = "ATI1000R"
        '
        'TsTextBoxModules
        '
        Me.TsTextBoxModules.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TsTextBoxModules.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.TsTextBoxModules.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.TsTextBoxModules.Name = "TsTextBoxModules"
        Me.TsTextBoxModules.Size = New System.Drawing.Size(100, 20)
        Me.TsTextBoxModules.Tag = "zone"
        Me.TsTextBoxModules.Text = "Modules"
        '
        'TsmItemAddMZA
        '
        Me.TsmItemAddMZA.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.TsmItemAddMZA.Name = "TsmItemAddMZA"
        Me.TsmItemAddMZA.Size = New System.Drawing.Size(210, 24)
        Me.TsmItemAddMZA.Tag = "zone"
        Me.TsmItemAddMZA.Text = "MZA-VA"
        '
        'TsmItemAddMZV2
        '
        Me.TsmItemAddMZV2.Name = "TsmItemAddMZV2"
        Me.TsmItemAddMZV2.Size = New System.Drawing.Size(210, 24)
        Me.TsmItemAddMZV2.Tag = "zone"
        Me.TsmItemAddMZV2.Text = "MZV2"
        '
        'TsmItemAddMZAB
        '
        Me.TsmItemAddMZAB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.TsmItemAddMZAB.Name = "TsmItemAddMZAB"
        Me.TsmItemAddMZAB.Size = New System.Drawing.Size(210, 24)
        Me.TsmItemAddMZAB.Tag = "zone"
        Me.TsmItemAddMZAB.Text = "MZAB-VA"
        '
        'TsmItemAddMCM
        '
        Me.TsmItemAddMCM.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.TsmItemAddMCM.Name = "TsmItemAddMCM"
        Me.TsmItemAddMCM.Size = New System.Drawing.Size(210, 24)
        Me.TsmItemAddMCM.Tag = "zone"
        Me.TsmItemAddMCM.Text = "MCM-VA"
        '
        'TsmItemAddMIU
        '
        Me.TsmItemAddMIU.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.TsmItemAddMIU.Name = "TsmItemAddMIU"
        Me.TsmItemAddMIU.Size = New System.Drawing.Size(210, 24)
        Me.TsmItemAddMIU.Tag = "zone"
        Me.TsmItemAddMIU.Text = "MIU-VA"
        '
        'TsmItemAddBM1V2
        '
        Me.TsmItemAddBM1V2.Name = "TsmItemAddBM1V2"
        Me.TsmItemAddBM1V2.Size = New System.Drawing.Size(210, 24)
        Me.TsmItemAddBM1V2.Tag = "device"
        Me.TsmItemAddBM1V2.Text = "BM1V2"
        '
        'TsmItemAddBM7V2
        '
        Me.TsmItemAddBM7V2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.TsmItemAddBM7V2.Name = "TsmItemAddBM7V2"
        Me.TsmItemAddBM7V2.Size = New System.Drawing.Size(210, 24)
        Me.TsmItemAddBM7V2.Tag = "device"
        Me.TsmItemAddBM7V2.Text = "BM7V2"
        '
        'TsmItemAddBMD2
        '
        Me.TsmItemAddBMD2.Name = "TsmItemAddBMD2"
        Me.TsmItemAddBMD2.Size = New System.Drawing.Size(210, 24)
        Me.TsmItemAddBMD2.Tag = "device"
        Me.TsmItemAddBMD2.Text = "BMD2"
        '
        'TsDelete
        '
        Me.TsDelete.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.TsDelete.Name = "TsDelete"
        Me.TsDelete.Size = New System.Drawing.Size(168, 30)
        Me.TsDelete.Tag = "delete"
        Me.TsDelete.Text = "Delete"
        '
        'TSRack
        '
        Me.TSRack.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TSRack.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.TSRack.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.TSRack.Name = "TSRack"
        Me.TSRack.Size = New System.Drawing.Size(100, 20)
        Me.TSRack.Tag = "rack"
        Me.TSRack.Text = "Rack"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(168, 30)
        Me.ToolStripMenuItem5.Tag = "rack"
        Me.ToolStripMenuItem5.Text = "New"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(168, 30)
        Me.ToolStripMenuItem6.Tag = "rack"
        Me.ToolStripMenuItem6.Text = "Import"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(168, 30)
        Me.CopyToolStripMenuItem.Tag = "Copy"
        Me.CopyToolStripMenuItem.Text = "Copy"
        '
        'PasteToolStripMenuItem1
        '
        Me.PasteToolStripMenuItem1.Name = "PasteToolStripMenuItem1"
        Me.PasteToolStripMenuItem1.Size = New System.Drawing.Size(168, 30)
        Me.PasteToolStripMenuItem1.Tag = "Paste"
        Me.PasteToolStripMenuItem1.Text = "Paste"
        '
        'DuplicateToolStripMenuItem
        '
        Me.DuplicateToolStripMenuItem.Name = "DuplicateToolStripMenuItem"
        Me.DuplicateToolStripMenuItem.Size = New System.Drawing.Size(168, 30)
        Me.DuplicateToolStripMenuItem.Tag = "Duplicate"
        Me.DuplicateToolStripMenuItem.Text = "Duplicate"
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("Arial", 15.0!, System.Drawing.FontStyle.Bold)
        Me.LabelControl1.Appearance.ForeColor = System.Drawing.Color.White
        Me.LabelControl1.Appearance.Options.UseBackColor = True
        Me.LabelControl1.Appearance.Options.UseFont = True
        Me.LabelControl1.Appearance.Options.UseForeColor = True
        Me.LabelControl1.Appearance.Options.UseTextOptions = True
        Me.LabelControl1.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl1.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LabelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.LabelControl1.Location = New System.Drawing.Point(2, 2)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(316, 60)
        Me.LabelControl1.StyleController = Me.LayoutControl1
        Me.LabelControl1.TabIndex = 1
        Me.LabelControl1.Text = "SECURE PLANT"
        Me.LabelControl1.Visible = False
        '
        'LayoutControl1
        '
        Me.LayoutControl1.AllowCustomization = False
        Me.LayoutControl1.Controls.Add(Me.TextEditSearchNode)
        Me.LayoutControl1.Controls.Add(Me.TreeList)
        Me.LayoutControl1.Controls.Add(Me.LabelControl1)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(320, 439)
        Me.LayoutControl1.TabIndex = 2
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'TextEditSearchNode
        '
        Me.TextEditSearchNode.Location = New System.Drawing.Point(58, 72)
        Me.TextEditSearchNode.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.TextEditSearchNode.Name = "TextEditSearchNode"
        Me.TextEditSearchNode.Size = New System.Drawing.Size(254, 22)
        Me.TextEditSearchNode.StyleController = Me.LayoutControl1
        Me.TextEditSearchNode.TabIndex = 4
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1, Me.LayoutControlItem2, Me.LayoutControlItem3})
        Me.Root.Name = "Root"
        Me.Root.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.Root.Size = New System.Drawing.Size(320, 439)
        Me.Root.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.LabelControl1
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.MaxSize = New System.Drawing.Size(0, 64)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(177, 64)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(320, 64)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
        Me.LayoutControlItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.TreeList
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 105)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(320, 334)
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.TextEditSearchNode
        Me.LayoutControlItem3.ImageOptions.SvgImage = CType(resources.GetObject("LayoutControlItem3.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.LayoutControlItem3.ImageOptions.SvgImageSize = New System.Drawing.Size(20, 20)
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 64)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Padding = New DevExpress.XtraLayout.Utils.Padding(12, 8, 8, 8)
        Me.LayoutControlItem3.Size = New System.Drawing.Size(320, 41)
        Me.LayoutControlItem3.Text = " "
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(34, 25)
        '
        'images
        '
        Me.images.ImageStream = CType(resources.GetObject("images.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.images.Images.SetKeyName(0, "Blue_60x60.png")
        '
        'svgImages
        '
        Me.svgImages.Add("49BMC101", CType(resources.GetObject("svgImages.49BMC101"), DevExpress.Utils.Svg.SvgImage))
        '
        'ComponentsTreeList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Name = "ComponentsTreeList"
        Me.Size = New System.Drawing.Size(320, 439)
        CType(Me.TreeList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuNodeOptions.ResumeLayout(False)
        Me.ContextMenuNodeOptions.PerformLayout()
        Me.ContextMenuAddChild.ResumeLayout(False)
        Me.ContextMenuAddChild.PerformLayout()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.TextEditSearchNode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.images, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.svgImages, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TreeList As DevExpress.XtraTreeList.TreeList
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents images As DevExpress.Utils.ImageCollection
    Friend WithEvents svgImages As DevExpress.Utils.SvgImageCollection
    Friend WithEvents ContextMenuNodeOptions As ContextMenuStrip
    Friend WithEvents TSRack As ToolStripTextBox
    Friend WithEvents ToolStripMenuItem5 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As ToolStripMenuItem
    Friend WithEvents TSAdd As ToolStripMenuItem
    Friend WithEvents ContextMenuAddChild As ContextMenuStrip
    Friend WithEvents TsmItemAddBM1T As ToolStripMenuItem
    Friend WithEvents TsmItemAddBM7T As ToolStripMenuItem
    Friend WithEvents TsmItemAddBMD As ToolStripMenuItem
    Friend WithEvents TsTextBoxMatrix As ToolStripTextBox
    Friend WithEvents TsmItemAddEV8Z As ToolStripMenuItem
    Friend WithEvents TsTextBoxDevices As ToolStripTextBox
    Friend WithEvents TsmItemAddVVF As ToolStripMenuItem
    Friend WithEvents TsmItemAddVVFP As ToolStripMenuItem
    Friend WithEvents TsmItemAddISP1000 As ToolStripMenuItem
    Friend WithEvents TsmItemAddATI1000R As ToolStripMenuItem
    Friend WithEvents TsTextBoxModules As ToolStripTextBox
    Friend WithEvents TsmItemAddMZA As ToolStripMenuItem
    Friend WithEvents TsmItemAddMZAB As ToolStripMenuItem
    Friend WithEvents TsmItemAddMCM As ToolStripMenuItem
    Friend WithEvents TsmItemAddMIU As ToolStripMenuItem
    Friend WithEvents TsDelete As ToolStripMenuItem
    Friend WithEvents TsmItemAddMZV2 As ToolStripMenuItem
    Friend WithEvents TextEditSearchNode As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents CopyToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents DuplicateToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TsmItemAddCEV1000S22 As ToolStripMenuItem
    Friend WithEvents TsmItemAddCEV1000S24 As ToolStripMenuItem
    Friend WithEvents TsmItemAddCEV1000S22MIO As ToolStripMenuItem
    Friend WithEvents TsmItemAddCEV1000S28 As ToolStripMenuItem
    Friend WithEvents TsmItemAddBM1V2 As ToolStripMenuItem
    Friend WithEvents TsmItemAddBMD2 As ToolStripMenuItem
    Friend WithEvents TsmItemAddBM7V2 As ToolStripMenuItem
End Class
