<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class AddressBookConfig
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim EditorButtonImageOptions1 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AddressBookConfig))
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject4 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim EditorButtonImageOptions2 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim SerializableAppearanceObject5 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject6 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject7 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject8 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim EditorButtonImageOptions3 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim SerializableAppearanceObject9 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject10 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject11 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject12 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Me.AddBtn = New DevExpress.XtraEditors.ButtonEdit()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.AutomaticSetBtn = New DevExpress.XtraEditors.ButtonEdit()
        Me.AddressTreeList = New DevExpress.XtraTreeList.TreeList()
        Me.colSelId = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.RepositoryItemComboBoxAddress = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.colDestination = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.RepositoryItemComboBoxDestination = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.colRackName = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.ContextMenuNodeOptions = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TsDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.RepositoryItemLookUpEditAddress = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.TextBoxSearchDest = New System.Windows.Forms.TextBox()
        Me.TextBoxSearchNumber = New System.Windows.Forms.TextBox()
        Me.PictureEdit1 = New DevExpress.XtraEditors.PictureEdit()
        Me.ButtonEdit1 = New DevExpress.XtraEditors.ButtonEdit()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem4 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.BehaviorManager1 = New DevExpress.Utils.Behaviors.BehaviorManager(Me.components)
        Me.EmptySpaceItem5 = New DevExpress.XtraLayout.EmptySpaceItem()
        CType(Me.AddBtn.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.AutomaticSetBtn.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AddressTreeList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBoxAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBoxDestination, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuNodeOptions.SuspendLayout()
        CType(Me.RepositoryItemLookUpEditAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ButtonEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BehaviorManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AddBtn
        '
        Me.AddBtn.Location = New System.Drawing.Point(607, 741)
        Me.AddBtn.MaximumSize = New System.Drawing.Size(0, 54)
        Me.AddBtn.MinimumSize = New System.Drawing.Size(0, 54)
        Me.AddBtn.Name = "AddBtn"
        Me.AddBtn.Properties.AutoHeight = False
        EditorButtonImageOptions1.SvgImage = CType(resources.GetObject("EditorButtonImageOptions1.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.AddBtn.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, EditorButtonImageOptions1, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, SerializableAppearanceObject2, SerializableAppearanceObject3, SerializableAppearanceObject4, "", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.Default)})
        Me.AddBtn.Properties.ContextImageOptions.SvgImage = CType(resources.GetObject("AddBtn.Properties.ContextImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.AddBtn.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.AddBtn.Size = New System.Drawing.Size(91, 54)
        Me.AddBtn.StyleController = Me.LayoutControl1
        Me.AddBtn.TabIndex = 28
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.LabelControl1)
        Me.LayoutControl1.Controls.Add(Me.AutomaticSetBtn)
        Me.LayoutControl1.Controls.Add(Me.AddressTreeList)
        Me.LayoutControl1.Controls.Add(Me.AddBtn)
        Me.LayoutControl1.Controls.Add(Me.TextBoxSearchDest)
        Me.LayoutControl1.Controls.Add(Me.TextBoxSearchNumber)
        Me.LayoutControl1.Controls.Add(Me.PictureEdit1)
        Me.LayoutControl1.Controls.Add(Me.ButtonEdit1)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Margin = New System.Windows.Forms.Padding(2)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(710, 841)
        Me.LayoutControl1.TabIndex = 31
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.LabelControl1.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.LabelControl1.Appearance.Options.UseFont = True
        Me.LabelControl1.Appearance.Options.UseForeColor = True
        Me.LabelControl1.Appearance.Options.UseTextOptions = True
        Me.LabelControl1.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.LabelControl1.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl1.Location = New System.Drawing.Point(12, 12)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(78, 16)
        Me.LabelControl1.StyleController = Me.LayoutControl1
        Me.LabelControl1.TabIndex = 34
        Me.LabelControl1.Text = "Rubrica"
        '
        'AutomaticSetBtn
        '
        Me.AutomaticSetBtn.EditValue = ""
        Me.AutomaticSetBtn.Location = New System.Drawing.Point(513, 741)
        Me.AutomaticSetBtn.Name = "AutomaticSetBtn"
        Me.AutomaticSetBtn.Properties.AutoHeight = False
        EditorButtonImageOptions2.SvgImage = CType(resources.GetObject("EditorButtonImageOptions2.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.AutomaticSetBtn.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, EditorButtonImageOptions2, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject5, SerializableAppearanceObject6, SerializableAppearanceObject7, SerializableAppearanceObject8, "", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.Default)})
        Me.AutomaticSetBtn.Properties.ContextImageOptions.SvgImage = CType(resources.GetObject("AutomaticSetBtn.Properties.ContextImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.AutomaticSetBtn.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.AutomaticSetBtn.Size = New System.Drawing.Size(90, 54)
        Me.AutomaticSetBtn.StyleController = Me.LayoutControl1
        Me.AutomaticSetBtn.TabIndex = 32
        Me.AutomaticSetBtn.ToolTip = "Automatic Set"
        '
        'AddressTreeList
        '
        Me.AddressTreeList.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.AddressTreeList.Appearance.FocusedRow.ForeColor = System.Drawing.Color.White
        Me.AddressTreeList.Appearance.FocusedRow.Options.UseBackColor = True
        Me.AddressTreeList.Appearance.FocusedRow.Options.UseForeColor = True
        Me.AddressTreeList.Appearance.HeaderPanel.BackColor = System.Drawing.Color.Transparent
        Me.AddressTreeList.Appearance.HeaderPanelBackground.BackColor = System.Drawing.Color.Transparent
        Me.AddressTreeList.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.colSelId, Me.colDestination, Me.colRackName})
        Me.AddressTreeList.ContextMenuStrip = Me.ContextMenuNodeOptions
        Me.AddressTreeList.FixedLineWidth = 1
        Me.AddressTreeList.HorzScrollStep = 2
        Me.AddressTreeList.Location = New System.Drawing.Point(12, 104)
        Me.AddressTreeList.Margin = New System.Windows.Forms.Padding(2)
        Me.AddressTreeList.MinWidth = 19
        Me.AddressTreeList.Name = "AddressTreeList"
        Me.AddressTreeList.OptionsBehavior.EditorShowMode = DevExpress.XtraTreeList.TreeListEditorShowMode.Click
        Me.AddressTreeList.OptionsCustomization.AllowColumnMoving = False
        Me.AddressTreeList.OptionsFilter.AllowColumnMRUFilterList = False
        Me.AddressTreeList.OptionsFilter.AllowFilterEditor = False
        Me.AddressTreeList.OptionsFilter.AllowMRUFilterList = False
        Me.AddressTreeList.OptionsFind.AllowFindPanel = False
        Me.AddressTreeList.OptionsMenu.EnableColumnMenu = False
        Me.AddressTreeList.OptionsMenu.EnableFooterMenu = False
        Me.AddressTreeList.OptionsMenu.EnableNodeMenu = False
        Me.AddressTreeList.OptionsView.ShowFilterPanelMode = DevExpress.XtraTreeList.ShowFilterPanelMode.Never
        Me.AddressTreeList.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemComboBoxAddress, Me.RepositoryItemComboBoxDestination, Me.RepositoryItemLookUpEditAddress})
        Me.AddressTreeList.Size = New System.Drawing.Size(686, 617)
        Me.AddressTreeList.TabIndex = 31
        Me.AddressTreeList.TreeLevelWidth = 14
        '
        'colSelId
        '
        Me.colSelId.AppearanceHeader.BackColor = System.Drawing.Color.Transparent
        Me.colSelId.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.colSelId.AppearanceHeader.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.colSelId.AppearanceHeader.Options.UseBackColor = True
        Me.colSelId.AppearanceHeader.Options.UseFont = True
        Me.colSelId.AppearanceHeader.Options.UseForeColor = True
        Me.colSelId.Caption = "Number"
        Me.colSelId.ColumnEdit = Me.RepositoryItemComboBoxAddress
        Me.colSelId.FieldName = "selId"
        Me.colSelId.MinWidth = 19
        Me.colSelId.Name = "colSelId"
        Me.colSelId.OptionsColumn.AllowMove = False
        Me.colSelId.OptionsColumn.AllowSize = False
        Me.colSelId.OptionsColumn.FixedWidth = True
        Me.colSelId.OptionsFilter.AllowFilter = False
        Me.colSelId.Visible = True
        Me.colSelId.VisibleIndex = 0
        Me.colSelId.Width = 104
        '
        'RepositoryItemComboBoxAddress
        '
        Me.RepositoryItemComboBoxAddress.AutoHeight = False
        Me.RepositoryItemComboBoxAddress.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBoxAddress.Name = "RepositoryItemComboBoxAddress"
        Me.RepositoryItemComboBoxAddress.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'colDestination
        '
        Me.colDestination.AppearanceHeader.BackColor = System.Drawing.Color.Transparent
        Me.colDestination.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.colDestination.AppearanceHeader.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.colDestination.AppearanceHeader.Options.UseBackColor = True
        Me.colDestination.AppearanceHeader.Options.UseFont = True
        Me.colDestination.AppearanceHeader.Options.UseForeColor = True
        Me.colDestination.Caption = "Destination"
        Me.colDestination.ColumnEdit = Me.RepositoryItemComboBoxDestination
        Me.colDestination.FieldName = "destination"
        Me.colDestination.MinWidth = 19
        Me.colDestination.Name = "colDestination"
        Me.colDestination.OptionsColumn.AllowMove = False
        Me.colDestination.OptionsColumn.AllowSize = False
        Me.colDestination.OptionsColumn.FixedWidth = True
        Me.colDestination.OptionsFilter.AllowFilter = False
        Me.colDestination.Visible = True
        Me.colDestination.VisibleIndex = 1
        Me.colDestination.Width = 357
        '
        'RepositoryItemComboBoxDestination
        '
        Me.RepositoryItemComboBoxDestination.AutoHeight = False
        Me.RepositoryItemComboBoxDestination.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBoxDestination.Name = "RepositoryItemComboBoxDestination"
        Me.RepositoryItemComboBoxDestination.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'colRackName
        '
        Me.colRackName.AppearanceHeader.BackColor = System.Drawing.Color.Transparent
        Me.colRackName.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.colRackName.AppearanceHeader.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.colRackName.AppearanceHeader.Options.UseBackColor = True
        Me.colRackName.AppearanceHeader.Options.UseFont = True
        Me.colRackName.AppearanceHeader.Options.UseForeColor = True
        Me.colRackName.Caption = "Rack/Group Info"
        Me.colRackName.FieldName = "rackName"
        Me.colRackName.Name = "colRackName"
        Me.colRackName.OptionsColumn.AllowEdit = False
        Me.colRackName.OptionsColumn.AllowMove = False
        Me.colRackName.OptionsColumn.AllowSize = False
        Me.colRackName.OptionsColumn.FixedWidth = True
        Me.colRackName.OptionsFilter.AllowFilter = False
        Me.colRackName.Visible = True
        Me.colRackName.VisibleIndex = 2
        Me.colRackName.Width = 205
        '
        'ContextMenuNodeOptions
        '
        Me.ContextMenuNodeOptions.BackColor = System.Drawing.Color.White
        Me.ContextMenuNodeOptions.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ContextMenuNodeOptions.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TsDelete})
        Me.ContextMenuNodeOptions.Name = "ContextMenuAddChild"
        Me.ContextMenuNodeOptions.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ContextMenuNodeOptions.Size = New System.Drawing.Size(131, 34)
        '
        'TsDelete
        '
        Me.TsDelete.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.TsDelete.Image = CType(resources.GetObject("TsDelete.Image"), System.Drawing.Image)
        Me.TsDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TsDelete.Name = "TsDelete"
        Me.TsDelete.Size = New System.Drawing.Size(130, 30)
        Me.TsDelete.Tag = "delete"
        Me.TsDelete.Text = "Delete"
        '
        'RepositoryItemLookUpEditAddress
        '
        Me.RepositoryItemLookUpEditAddress.AutoHeight = False
        Me.RepositoryItemLookUpEditAddress.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemLookUpEditAddress.Name = "RepositoryItemLookUpEditAddress"
        '
        'TextBoxSearchDest
        '
        Me.TextBoxSearchDest.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxSearchDest.Location = New System.Drawing.Point(505, 70)
        Me.TextBoxSearchDest.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBoxSearchDest.Name = "TextBoxSearchDest"
        Me.TextBoxSearchDest.Size = New System.Drawing.Size(193, 30)
        Me.TextBoxSearchDest.TabIndex = 27
        '
        'TextBoxSearchNumber
        '
        Me.TextBoxSearchNumber.AccessibleDescription = ""
        Me.TextBoxSearchNumber.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxSearchNumber.Location = New System.Drawing.Point(505, 36)
        Me.TextBoxSearchNumber.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBoxSearchNumber.Name = "TextBoxSearchNumber"
        Me.TextBoxSearchNumber.Size = New System.Drawing.Size(193, 30)
        Me.TextBoxSearchNumber.TabIndex = 27
        '
        'PictureEdit1
        '
        Me.PictureEdit1.EditValue = CType(resources.GetObject("PictureEdit1.EditValue"), Object)
        Me.PictureEdit1.Location = New System.Drawing.Point(94, 12)
        Me.PictureEdit1.Name = "PictureEdit1"
        Me.PictureEdit1.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PictureEdit1.Properties.Appearance.Options.UseBackColor = True
        Me.PictureEdit1.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictureEdit1.Properties.PictureAlignment = System.Drawing.ContentAlignment.TopRight
        Me.PictureEdit1.Properties.ShowCameraMenuItem = DevExpress.XtraEditors.Controls.CameraMenuItemVisibility.Auto
        Me.PictureEdit1.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
        Me.PictureEdit1.Size = New System.Drawing.Size(604, 20)
        Me.PictureEdit1.StyleController = Me.LayoutControl1
        Me.PictureEdit1.TabIndex = 33
        '
        'ButtonEdit1
        '
        Me.ButtonEdit1.Location = New System.Drawing.Point(419, 741)
        Me.ButtonEdit1.Name = "ButtonEdit1"
        Me.ButtonEdit1.Properties.AutoHeight = False
        EditorButtonImageOptions3.Image = CType(resources.GetObject("EditorButtonImageOptions3.Image"), System.Drawing.Image)
        EditorButtonImageOptions3.SvgImage = CType(resources.GetObject("EditorButtonImageOptions3.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.ButtonEdit1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, EditorButtonImageOptions3, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject9, SerializableAppearanceObject10, SerializableAppearanceObject11, SerializableAppearanceObject12, "", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.Default)})
        Me.ButtonEdit1.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.ButtonEdit1.Size = New System.Drawing.Size(90, 54)
        Me.ButtonEdit1.StyleController = Me.LayoutControl1
        Me.ButtonEdit1.TabIndex = 32
        Me.ButtonEdit1.ToolTip = "Print phonebook"
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem2, Me.EmptySpaceItem3, Me.EmptySpaceItem4, Me.LayoutControlItem1, Me.EmptySpaceItem1, Me.LayoutControlItem3, Me.LayoutControlItem4, Me.LayoutControlItem6, Me.LayoutControlItem5, Me.EmptySpaceItem2, Me.LayoutControlItem7, Me.LayoutControlItem8})
        Me.Root.Name = "Root"
        Me.Root.Size = New System.Drawing.Size(710, 841)
        Me.Root.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.AddBtn
        Me.LayoutControlItem2.Location = New System.Drawing.Point(595, 729)
        Me.LayoutControlItem2.MaxSize = New System.Drawing.Size(0, 58)
        Me.LayoutControlItem2.MinSize = New System.Drawing.Size(66, 58)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(95, 58)
        Me.LayoutControlItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(0, 787)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(690, 34)
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem4
        '
        Me.EmptySpaceItem4.AllowHotTrack = False
        Me.EmptySpaceItem4.Location = New System.Drawing.Point(0, 729)
        Me.EmptySpaceItem4.Name = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Size = New System.Drawing.Size(407, 58)
        Me.EmptySpaceItem4.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem1.AppearanceItemCaption.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.LayoutControlItem1.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem1.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItem1.Control = Me.AddressTreeList
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 92)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(55, 70)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.ShowInCustomizationForm = False
        Me.LayoutControlItem1.Size = New System.Drawing.Size(690, 621)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.Text = "Rubrica"
        Me.LayoutControlItem1.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.LayoutControlItem1.TextLocation = DevExpress.Utils.Locations.Right
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(0, 713)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(690, 16)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.AutomaticSetBtn
        Me.LayoutControlItem3.Location = New System.Drawing.Point(501, 729)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(94, 58)
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.PictureEdit1
        Me.LayoutControlItem4.Location = New System.Drawing.Point(82, 0)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(608, 24)
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextVisible = False
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.TextBoxSearchNumber
        Me.LayoutControlItem6.ControlAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.LayoutControlItem6.CustomizationFormText = "Search node:"
        Me.LayoutControlItem6.ImageOptions.SvgImage = CType(resources.GetObject("LayoutControlItem6.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.LayoutControlItem6.Location = New System.Drawing.Point(340, 24)
        Me.LayoutControlItem6.MaxSize = New System.Drawing.Size(350, 34)
        Me.LayoutControlItem6.MinSize = New System.Drawing.Size(182, 34)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(350, 34)
        Me.LayoutControlItem6.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem6.Text = "Search number"
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(141, 30)
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.TextBoxSearchDest
        Me.LayoutControlItem5.ControlAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.LayoutControlItem5.CustomizationFormText = "Search node:"
        Me.LayoutControlItem5.ImageOptions.SvgImage = CType(resources.GetObject("LayoutControlItem5.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.LayoutControlItem5.Location = New System.Drawing.Point(340, 58)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(350, 34)
        Me.LayoutControlItem5.Text = "Search destination"
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(141, 30)
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(82, 24)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(258, 68)
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.Control = Me.LabelControl1
        Me.LayoutControlItem7.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem7.Name = "LayoutControlItem7"
        Me.LayoutControlItem7.Size = New System.Drawing.Size(82, 92)
        Me.LayoutControlItem7.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem7.TextVisible = False
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.Control = Me.ButtonEdit1
        Me.LayoutControlItem8.Location = New System.Drawing.Point(407, 729)
        Me.LayoutControlItem8.Name = "LayoutControlItem8"
        Me.LayoutControlItem8.Size = New System.Drawing.Size(94, 58)
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem8.TextVisible = False
        '
        'EmptySpaceItem5
        '
        Me.EmptySpaceItem5.AllowHotTrack = False
        Me.EmptySpaceItem5.Location = New System.Drawing.Point(424, 0)
        Me.EmptySpaceItem5.Name = "EmptySpaceItem5"
        Me.EmptySpaceItem5.Size = New System.Drawing.Size(157, 626)
        Me.EmptySpaceItem5.TextSize = New System.Drawing.Size(0, 0)
        '
        'AddressBookConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "AddressBookConfig"
        Me.Size = New System.Drawing.Size(710, 841)
        CType(Me.AddBtn.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.AutomaticSetBtn.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AddressTreeList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBoxAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBoxDestination, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuNodeOptions.ResumeLayout(False)
        CType(Me.RepositoryItemLookUpEditAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ButtonEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BehaviorManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents AddBtn As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents BehaviorManager1 As DevExpress.Utils.Behaviors.BehaviorManager
    Friend WithEvents TextBoxSearchDest As System.Windows.Forms.TextBox
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem4 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents TextBoxSearchNumber As System.Windows.Forms.TextBox
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents AddressTreeList As DevExpress.XtraTreeList.TreeList
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents colSelId As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents RepositoryItemComboBoxAddress As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents colDestination As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents RepositoryItemComboBoxDestination As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents RepositoryItemLookUpEditAddress As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Friend WithEvents EmptySpaceItem5 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents AutomaticSetBtn As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents colRackName As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents ContextMenuNodeOptions As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents TsDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PictureEdit1 As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControlItem7 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ButtonEdit1 As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents LayoutControlItem8 As DevExpress.XtraLayout.LayoutControlItem
End Class
