<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class PasswordConfig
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PasswordConfig))
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.ApplyAllBtn = New DevExpress.XtraEditors.SimpleButton()
        Me.PictureEdit2 = New DevExpress.XtraEditors.PictureEdit()
        Me.PictureEdit1 = New DevExpress.XtraEditors.PictureEdit()
        Me.ViewAllBtn = New DevExpress.XtraEditors.SimpleButton()
        Me.ViewBtn2 = New DevExpress.XtraEditors.SimpleButton()
        Me.ViewBtn1 = New DevExpress.XtraEditors.SimpleButton()
        Me.RackTreeList = New DevExpress.XtraTreeList.TreeList()
        Me.TreeListColumn1 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.TreeListColumnName = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.TreeListColumnLevel1 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.RepositoryItemTextEditPwd2 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.TreeListColumnLevel2 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.RepositoryItemTextEditPwd3 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.TxtPwd1 = New DevExpress.XtraEditors.TextEdit()
        Me.TxtPwd2 = New DevExpress.XtraEditors.TextEdit()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlGroupDetails = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlGroupDefaultPwd = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem4 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem9 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem10 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem5 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.PictureEdit2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RackTreeList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEditPwd2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEditPwd3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtPwd1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtPwd2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroupDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroupDefaultPwd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.ApplyAllBtn)
        Me.LayoutControl1.Controls.Add(Me.PictureEdit2)
        Me.LayoutControl1.Controls.Add(Me.PictureEdit1)
        Me.LayoutControl1.Controls.Add(Me.ViewAllBtn)
        Me.LayoutControl1.Controls.Add(Me.ViewBtn2)
        Me.LayoutControl1.Controls.Add(Me.ViewBtn1)
        Me.LayoutControl1.Controls.Add(Me.RackTreeList)
        Me.LayoutControl1.Controls.Add(Me.TxtPwd1)
        Me.LayoutControl1.Controls.Add(Me.TxtPwd2)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(596, 261, 975, 600)
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(892, 578)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'ApplyAllBtn
        '
        Me.ApplyAllBtn.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.ApplyAllBtn.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.ApplyAllBtn.Appearance.Options.UseBackColor = True
        Me.ApplyAllBtn.Location = New System.Drawing.Point(782, 50)
        Me.ApplyAllBtn.Name = "ApplyAllBtn"
        Me.ApplyAllBtn.Size = New System.Drawing.Size(86, 27)
        Me.ApplyAllBtn.StyleController = Me.LayoutControl1
        Me.ApplyAllBtn.TabIndex = 32
        Me.ApplyAllBtn.Text = "Apply all"
        '
        'PictureEdit2
        '
        Me.PictureEdit2.EditValue = CType(resources.GetObject("PictureEdit2.EditValue"), Object)
        Me.PictureEdit2.Location = New System.Drawing.Point(437, 50)
        Me.PictureEdit2.Name = "PictureEdit2"
        Me.PictureEdit2.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PictureEdit2.Properties.Appearance.Options.UseBackColor = True
        Me.PictureEdit2.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictureEdit2.Properties.ShowCameraMenuItem = DevExpress.XtraEditors.Controls.CameraMenuItemVisibility.Auto
        Me.PictureEdit2.Size = New System.Drawing.Size(27, 20)
        Me.PictureEdit2.StyleController = Me.LayoutControl1
        Me.PictureEdit2.TabIndex = 31
        '
        'PictureEdit1
        '
        Me.PictureEdit1.EditValue = CType(resources.GetObject("PictureEdit1.EditValue"), Object)
        Me.PictureEdit1.Location = New System.Drawing.Point(24, 50)
        Me.PictureEdit1.Name = "PictureEdit1"
        Me.PictureEdit1.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PictureEdit1.Properties.Appearance.Options.UseBackColor = True
        Me.PictureEdit1.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictureEdit1.Properties.ShowCameraMenuItem = DevExpress.XtraEditors.Controls.CameraMenuItemVisibility.Auto
        Me.PictureEdit1.Size = New System.Drawing.Size(20, 20)
        Me.PictureEdit1.StyleController = Me.LayoutControl1
        Me.PictureEdit1.TabIndex = 30
        '
        'ViewAllBtn
        '
        Me.ViewAllBtn.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.ViewAllBtn.Appearance.BackColor2 = System.Drawing.Color.Transparent
        Me.ViewAllBtn.Appearance.Options.UseBackColor = True
        Me.ViewAllBtn.AppearanceHovered.BackColor = System.Drawing.Color.Transparent
        Me.ViewAllBtn.AppearanceHovered.BackColor2 = System.Drawing.Color.Transparent
        Me.ViewAllBtn.AppearanceHovered.BorderColor = System.Drawing.Color.Transparent
        Me.ViewAllBtn.AppearanceHovered.Options.UseBackColor = True
        Me.ViewAllBtn.AppearanceHovered.Options.UseBorderColor = True
        Me.ViewAllBtn.AppearancePressed.BorderColor = System.Drawing.Color.Transparent
        Me.ViewAllBtn.AppearancePressed.Options.UseBorderColor = True
        Me.ViewAllBtn.ImageOptions.ImageToTextAlignment = DevExpress.XtraEditors.ImageAlignToText.RightCenter
        Me.ViewAllBtn.ImageOptions.SvgImage = CType(resources.GetObject("ViewAllBtn.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.ViewAllBtn.ImageOptions.SvgImageSize = New System.Drawing.Size(25, 25)
        Me.ViewAllBtn.Location = New System.Drawing.Point(782, 519)
        Me.ViewAllBtn.Name = "ViewAllBtn"
        Me.ViewAllBtn.PaintStyle = DevExpress.XtraEditors.Controls.PaintStyles.Light
        Me.ViewAllBtn.Size = New System.Drawing.Size(86, 35)
        Me.ViewAllBtn.StyleController = Me.LayoutControl1
        Me.ViewAllBtn.TabIndex = 29
        Me.ViewAllBtn.Text = "View all"
        '
        'ViewBtn2
        '
        Me.ViewBtn2.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.ViewBtn2.Appearance.BackColor2 = System.Drawing.Color.Transparent
        Me.ViewBtn2.Appearance.Options.UseBackColor = True
        Me.ViewBtn2.AppearanceHovered.BackColor = System.Drawing.Color.Transparent
        Me.ViewBtn2.AppearanceHovered.BackColor2 = System.Drawing.Color.Transparent
        Me.ViewBtn2.AppearanceHovered.BorderColor = System.Drawing.Color.Transparent
        Me.ViewBtn2.AppearanceHovered.Options.UseBackColor = True
        Me.ViewBtn2.AppearanceHovered.Options.UseBorderColor = True
        Me.ViewBtn2.AppearancePressed.BorderColor = System.Drawing.Color.Transparent
        Me.ViewBtn2.AppearancePressed.Options.UseBorderColor = True
        Me.ViewBtn2.ImageOptions.ImageToTextAlignment = DevExpress.XtraEditors.ImageAlignToText.LeftCenter
        Me.ViewBtn2.ImageOptions.SvgImage = CType(resources.GetObject("ViewBtn2.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.ViewBtn2.ImageOptions.SvgImageSize = New System.Drawing.Size(25, 25)
        Me.ViewBtn2.Location = New System.Drawing.Point(714, 50)
        Me.ViewBtn2.Name = "ViewBtn2"
        Me.ViewBtn2.PaintStyle = DevExpress.XtraEditors.Controls.PaintStyles.Light
        Me.ViewBtn2.Size = New System.Drawing.Size(45, 21)
        Me.ViewBtn2.StyleController = Me.LayoutControl1
        Me.ViewBtn2.TabIndex = 28
        '
        'ViewBtn1
        '
        Me.ViewBtn1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.ViewBtn1.Appearance.BackColor2 = System.Drawing.Color.Transparent
        Me.ViewBtn1.Appearance.Options.UseBackColor = True
        Me.ViewBtn1.AppearanceHovered.BackColor = System.Drawing.Color.Transparent
        Me.ViewBtn1.AppearanceHovered.BackColor2 = System.Drawing.Color.Transparent
        Me.ViewBtn1.AppearanceHovered.BorderColor = System.Drawing.Color.Transparent
        Me.ViewBtn1.AppearanceHovered.Options.UseBackColor = True
        Me.ViewBtn1.AppearanceHovered.Options.UseBorderColor = True
        Me.ViewBtn1.AppearancePressed.BorderColor = System.Drawing.Color.Transparent
        Me.ViewBtn1.AppearancePressed.Options.UseBorderColor = True
        Me.ViewBtn1.ImageOptions.ImageToTextAlignment = DevExpress.XtraEditors.ImageAlignToText.LeftCenter
        Me.ViewBtn1.ImageOptions.SvgImage = CType(resources.GetObject("ViewBtn1.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.ViewBtn1.ImageOptions.SvgImageSize = New System.Drawing.Size(25, 25)
        Me.ViewBtn1.Location = New System.Drawing.Point(294, 50)
        Me.ViewBtn1.Name = "ViewBtn1"
        Me.ViewBtn1.PaintStyle = DevExpress.XtraEditors.Controls.PaintStyles.Light
        Me.ViewBtn1.Size = New System.Drawing.Size(49, 21)
        Me.ViewBtn1.StyleController = Me.LayoutControl1
        Me.ViewBtn1.TabIndex = 27
        '
        'RackTreeList
        '
        Me.RackTreeList.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.TreeListColumn1, Me.TreeListColumnName, Me.TreeListColumnLevel1, Me.TreeListColumnLevel2})
        Me.RackTreeList.HorzScrollStep = 2
        Me.RackTreeList.Location = New System.Drawing.Point(24, 134)
        Me.RackTreeList.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.RackTreeList.MinWidth = 16
        Me.RackTreeList.Name = "RackTreeList"
        Me.RackTreeList.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemTextEditPwd2, Me.RepositoryItemTextEditPwd3})
        Me.RackTreeList.Size = New System.Drawing.Size(844, 381)
        Me.RackTreeList.TabIndex = 6
        Me.RackTreeList.TreeLevelWidth = 14
        '
        'TreeListColumn1
        '
        Me.TreeListColumn1.Caption = "TreeListColumnPlantId"
        Me.TreeListColumn1.FieldName = "PlantId"
        Me.TreeListColumn1.MinWidth = 16
        Me.TreeListColumn1.Name = "TreeListColumn1"
        Me.TreeListColumn1.Width = 58
        '
        'TreeListColumnName
        '
        Me.TreeListColumnName.Caption = "Rack"
        Me.TreeListColumnName.FieldName = "Rack"
        Me.TreeListColumnName.MinWidth = 16
        Me.TreeListColumnName.Name = "TreeListColumnName"
        Me.TreeListColumnName.OptionsColumn.AllowEdit = False
        Me.TreeListColumnName.Visible = True
        Me.TreeListColumnName.VisibleIndex = 0
        Me.TreeListColumnName.Width = 58
        '
        'TreeListColumnLevel1
        '
        Me.TreeListColumnLevel1.Caption = "Password level 2"
        Me.TreeListColumnLevel1.ColumnEdit = Me.RepositoryItemTextEditPwd2
        Me.TreeListColumnLevel1.FieldName = "Password level 2"
        Me.TreeListColumnLevel1.MinWidth = 16
        Me.TreeListColumnLevel1.Name = "TreeListColumnLevel1"
        Me.TreeListColumnLevel1.Visible = True
        Me.TreeListColumnLevel1.VisibleIndex = 1
        Me.TreeListColumnLevel1.Width = 58
        '
        'RepositoryItemTextEditPwd2
        '
        Me.RepositoryItemTextEditPwd2.AutoHeight = False
        Me.RepositoryItemTextEditPwd2.Name = "RepositoryItemTextEditPwd2"
        Me.RepositoryItemTextEditPwd2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        '
        'TreeListColumnLevel2
        '
        Me.TreeListColumnLevel2.Caption = "Password level 3"
        Me.TreeListColumnLevel2.ColumnEdit = Me.RepositoryItemTextEditPwd3
        Me.TreeListColumnLevel2.FieldName = "Password level 3"
        Me.TreeListColumnLevel2.MinWidth = 16
        Me.TreeListColumnLevel2.Name = "TreeListColumnLevel2"
        Me.TreeListColumnLevel2.Visible = True
        Me.TreeListColumnLevel2.VisibleIndex = 2
        Me.TreeListColumnLevel2.Width = 58
        '
        'RepositoryItemTextEditPwd3
        '
        Me.RepositoryItemTextEditPwd3.AutoHeight = False
        Me.RepositoryItemTextEditPwd3.Name = "RepositoryItemTextEditPwd3"
        Me.RepositoryItemTextEditPwd3.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        '
        'TxtPwd1
        '
        Me.TxtPwd1.EditValue = "2222"
        Me.TxtPwd1.Location = New System.Drawing.Point(105, 50)
        Me.TxtPwd1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.TxtPwd1.Name = "TxtPwd1"
        Me.TxtPwd1.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(35)
        Me.TxtPwd1.Size = New System.Drawing.Size(185, 22)
        Me.TxtPwd1.StyleController = Me.LayoutControl1
        Me.TxtPwd1.TabIndex = 4
        '
        'TxtPwd2
        '
        Me.TxtPwd2.EditValue = "3333"
        Me.TxtPwd2.Location = New System.Drawing.Point(525, 50)
        Me.TxtPwd2.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.TxtPwd2.Name = "TxtPwd2"
        Me.TxtPwd2.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(35)
        Me.TxtPwd2.Size = New System.Drawing.Size(185, 22)
        Me.TxtPwd2.StyleController = Me.LayoutControl1
        Me.TxtPwd2.TabIndex = 4
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlGroupDetails, Me.LayoutControlGroupDefaultPwd})
        Me.Root.Name = "Root"
        Me.Root.Size = New System.Drawing.Size(892, 578)
        Me.Root.TextVisible = False
        '
        'LayoutControlGroupDetails
        '
        Me.LayoutControlGroupDetails.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem4, Me.LayoutControlItem3, Me.EmptySpaceItem2})
        Me.LayoutControlGroupDetails.Location = New System.Drawing.Point(0, 84)
        Me.LayoutControlGroupDetails.Name = "LayoutControlGroupDetails"
        Me.LayoutControlGroupDetails.Size = New System.Drawing.Size(872, 474)
        Me.LayoutControlGroupDetails.Text = "Details"
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.RackTreeList
        Me.LayoutControlItem4.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(848, 385)
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.ViewAllBtn
        Me.LayoutControlItem3.Location = New System.Drawing.Point(758, 385)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(90, 39)
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextVisible = False
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(0, 385)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(758, 39)
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlGroupDefaultPwd
        '
        Me.LayoutControlGroupDefaultPwd.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1, Me.LayoutControlItem2, Me.LayoutControlItem5, Me.LayoutControlItem7, Me.EmptySpaceItem4, Me.LayoutControlItem8, Me.LayoutControlItem9, Me.LayoutControlItem10, Me.EmptySpaceItem5, Me.EmptySpaceItem1, Me.EmptySpaceItem3})
        Me.LayoutControlGroupDefaultPwd.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroupDefaultPwd.Name = "LayoutControlGroupDefaultPwd"
        Me.LayoutControlGroupDefaultPwd.Size = New System.Drawing.Size(872, 84)
        Me.LayoutControlGroupDefaultPwd.Text = "System password"
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem1.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem1.Control = Me.TxtPwd1
        Me.LayoutControlItem1.Location = New System.Drawing.Point(24, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Padding = New DevExpress.XtraLayout.Utils.Padding(1, 2, 2, 2)
        Me.LayoutControlItem1.Size = New System.Drawing.Size(246, 34)
        Me.LayoutControlItem1.Text = "Level 2"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(46, 16)
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem2.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem2.Control = Me.TxtPwd2
        Me.LayoutControlItem2.ControlAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(444, 0)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Padding = New DevExpress.XtraLayout.Utils.Padding(1, 2, 2, 2)
        Me.LayoutControlItem2.Size = New System.Drawing.Size(246, 34)
        Me.LayoutControlItem2.Text = "Level 3"
        Me.LayoutControlItem2.TextLocation = DevExpress.Utils.Locations.Left
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(46, 16)
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.ViewBtn1
        Me.LayoutControlItem5.Location = New System.Drawing.Point(270, 0)
        Me.LayoutControlItem5.MaxSize = New System.Drawing.Size(0, 25)
        Me.LayoutControlItem5.MinSize = New System.Drawing.Size(47, 25)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(53, 34)
        Me.LayoutControlItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextVisible = False
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.Control = Me.ViewBtn2
        Me.LayoutControlItem7.Location = New System.Drawing.Point(690, 0)
        Me.LayoutControlItem7.MaxSize = New System.Drawing.Size(0, 25)
        Me.LayoutControlItem7.MinSize = New System.Drawing.Size(47, 25)
        Me.LayoutControlItem7.Name = "LayoutControlItem7"
        Me.LayoutControlItem7.Size = New System.Drawing.Size(49, 34)
        Me.LayoutControlItem7.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem7.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem7.TextVisible = False
        '
        'EmptySpaceItem4
        '
        Me.EmptySpaceItem4.AllowHotTrack = False
        Me.EmptySpaceItem4.Location = New System.Drawing.Point(739, 0)
        Me.EmptySpaceItem4.Name = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Size = New System.Drawing.Size(19, 34)
        Me.EmptySpaceItem4.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.Control = Me.PictureEdit1
        Me.LayoutControlItem8.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem8.Name = "LayoutControlItem8"
        Me.LayoutControlItem8.Size = New System.Drawing.Size(24, 24)
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem8.TextVisible = False
        '
        'LayoutControlItem9
        '
        Me.LayoutControlItem9.Control = Me.PictureEdit2
        Me.LayoutControlItem9.Location = New System.Drawing.Point(413, 0)
        Me.LayoutControlItem9.Name = "LayoutControlItem9"
        Me.LayoutControlItem9.Size = New System.Drawing.Size(31, 24)
        Me.LayoutControlItem9.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem9.TextVisible = False
        '
        'LayoutControlItem10
        '
        Me.LayoutControlItem10.Control = Me.ApplyAllBtn
        Me.LayoutControlItem10.Location = New System.Drawing.Point(758, 0)
        Me.LayoutControlItem10.Name = "LayoutControlItem10"
        Me.LayoutControlItem10.Size = New System.Drawing.Size(90, 34)
        Me.LayoutControlItem10.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem10.TextVisible = False
        '
        'EmptySpaceItem5
        '
        Me.EmptySpaceItem5.AllowHotTrack = False
        Me.EmptySpaceItem5.Location = New System.Drawing.Point(323, 0)
        Me.EmptySpaceItem5.Name = "EmptySpaceItem5"
        Me.EmptySpaceItem5.Size = New System.Drawing.Size(90, 34)
        Me.EmptySpaceItem5.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(0, 24)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(24, 10)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(413, 24)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(31, 10)
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'PasswordConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Name = "PasswordConfig"
        Me.Size = New System.Drawing.Size(892, 578)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.PictureEdit2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RackTreeList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEditPwd2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEditPwd3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtPwd1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtPwd2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroupDetails, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroupDefaultPwd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents TxtPwd1 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents TxtPwd2 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents RackTreeList As DevExpress.XtraTreeList.TreeList
    Friend WithEvents LayoutControlGroupDetails As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlGroupDefaultPwd As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents ViewBtn2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ViewBtn1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem7 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents TreeListColumnName As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents TreeListColumnLevel1 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents TreeListColumnLevel2 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents EmptySpaceItem4 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents TreeListColumn1 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents ViewAllBtn As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents RepositoryItemTextEditPwd2 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents RepositoryItemTextEditPwd3 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents PictureEdit1 As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents LayoutControlItem8 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents PictureEdit2 As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents LayoutControlItem9 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ApplyAllBtn As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LayoutControlItem10 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem5 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem
End Class
