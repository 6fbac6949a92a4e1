<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GroupConfig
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
        Dim EditorButtonImageOptions1 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GroupConfig))
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject4 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.GroupTreeList = New DevExpress.XtraTreeList.TreeList()
        Me.CheckColumn = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.RepositoryItemCheckEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.GroupColumn = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.OidColumn = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.AddressBookColumn = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.ContextMenuNodeOptions = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TsDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.NEW_GRP_BUT = New DevExpress.XtraEditors.ButtonEdit()
        Me.PictureEdit1 = New DevExpress.XtraEditors.PictureEdit()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.GroupTreeList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuNodeOptions.SuspendLayout()
        CType(Me.NEW_GRP_BUT.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.LabelControl1)
        Me.LayoutControl1.Controls.Add(Me.TextBox1)
        Me.LayoutControl1.Controls.Add(Me.GroupTreeList)
        Me.LayoutControl1.Controls.Add(Me.NEW_GRP_BUT)
        Me.LayoutControl1.Controls.Add(Me.PictureEdit1)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(649, 673)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'TextBox1
        '
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Location = New System.Drawing.Point(507, 36)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(130, 30)
        Me.TextBox1.TabIndex = 27
        '
        'GroupTreeList
        '
        Me.GroupTreeList.ActiveFilterEnabled = False
        Me.GroupTreeList.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.CheckColumn, Me.GroupColumn, Me.OidColumn, Me.AddressBookColumn})
        Me.GroupTreeList.ContextMenuStrip = Me.ContextMenuNodeOptions
        Me.GroupTreeList.FixedLineWidth = 1
        Me.GroupTreeList.HorzScrollStep = 2
        Me.GroupTreeList.Location = New System.Drawing.Point(13, 71)
        Me.GroupTreeList.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.GroupTreeList.MinWidth = 19
        Me.GroupTreeList.Name = "GroupTreeList"
        Me.GroupTreeList.OptionsCustomization.AllowFilter = False
        Me.GroupTreeList.OptionsFilter.AllowColumnMRUFilterList = False
        Me.GroupTreeList.OptionsFilter.AllowFilterEditor = False
        Me.GroupTreeList.OptionsFilter.AllowMRUFilterList = False
        Me.GroupTreeList.OptionsFilter.ExpandNodesOnFiltering = True
        Me.GroupTreeList.OptionsPrint.PrintAllNodes = True
        Me.GroupTreeList.OptionsPrint.PrintFilledTreeIndent = True
        Me.GroupTreeList.OptionsPrint.PrintImages = False
        Me.GroupTreeList.OptionsPrint.PrintReportFooter = False
        Me.GroupTreeList.OptionsPrint.PrintVertLines = False
        Me.GroupTreeList.OptionsView.TreeLineStyle = CType(18, DevExpress.XtraTreeList.LineStyle)
        Me.GroupTreeList.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemCheckEdit1})
        Me.GroupTreeList.Size = New System.Drawing.Size(623, 535)
        Me.GroupTreeList.TabIndex = 26
        Me.GroupTreeList.TreeLevelWidth = 14
        '
        'CheckColumn
        '
        Me.CheckColumn.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckColumn.AppearanceHeader.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.CheckColumn.AppearanceHeader.Options.UseFont = True
        Me.CheckColumn.AppearanceHeader.Options.UseForeColor = True
        Me.CheckColumn.ColumnEdit = Me.RepositoryItemCheckEdit1
        Me.CheckColumn.FieldName = "CheckBox"
        Me.CheckColumn.MinWidth = 78
        Me.CheckColumn.Name = "CheckColumn"
        Me.CheckColumn.OptionsColumn.AllowSize = False
        Me.CheckColumn.Visible = True
        Me.CheckColumn.VisibleIndex = 0
        Me.CheckColumn.Width = 78
        '
        'RepositoryItemCheckEdit1
        '
        Me.RepositoryItemCheckEdit1.AutoHeight = False
        Me.RepositoryItemCheckEdit1.AutoWidth = True
        Me.RepositoryItemCheckEdit1.Name = "RepositoryItemCheckEdit1"
        Me.RepositoryItemCheckEdit1.NullStyle = DevExpress.XtraEditors.Controls.StyleIndeterminate.Unchecked
        '
        'GroupColumn
        '
        Me.GroupColumn.AppearanceHeader.BackColor = System.Drawing.Color.Transparent
        Me.GroupColumn.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.GroupColumn.AppearanceHeader.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.GroupColumn.AppearanceHeader.Options.UseBackColor = True
        Me.GroupColumn.AppearanceHeader.Options.UseFont = True
        Me.GroupColumn.AppearanceHeader.Options.UseForeColor = True
        Me.GroupColumn.Caption = "Name"
        Me.GroupColumn.FieldName = "Name"
        Me.GroupColumn.MinWidth = 80
        Me.GroupColumn.Name = "GroupColumn"
        Me.GroupColumn.OptionsColumn.AllowMove = False
        Me.GroupColumn.OptionsColumn.AllowSize = False
        Me.GroupColumn.Visible = True
        Me.GroupColumn.VisibleIndex = 1
        Me.GroupColumn.Width = 435
        '
        'OidColumn
        '
        Me.OidColumn.Caption = "TreeListColumn1"
        Me.OidColumn.FieldName = "TreeListColumn1"
        Me.OidColumn.MinWidth = 16
        Me.OidColumn.Name = "OidColumn"
        Me.OidColumn.Width = 58
        '
        'AddressBookColumn
        '
        Me.AddressBookColumn.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.AddressBookColumn.AppearanceHeader.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.AddressBookColumn.AppearanceHeader.Options.UseFont = True
        Me.AddressBookColumn.AppearanceHeader.Options.UseForeColor = True
        Me.AddressBookColumn.Caption = "Address Book number"
        Me.AddressBookColumn.FieldName = "AddressBookColumn"
        Me.AddressBookColumn.MinWidth = 80
        Me.AddressBookColumn.Name = "AddressBookColumn"
        Me.AddressBookColumn.Visible = True
        Me.AddressBookColumn.VisibleIndex = 2
        Me.AddressBookColumn.Width = 80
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
        'NEW_GRP_BUT
        '
        Me.NEW_GRP_BUT.Location = New System.Drawing.Point(575, 611)
        Me.NEW_GRP_BUT.Name = "NEW_GRP_BUT"
        EditorButtonImageOptions1.SvgImage = CType(resources.GetObject("EditorButtonImageOptions1.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.NEW_GRP_BUT.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, EditorButtonImageOptions1, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, SerializableAppearanceObject2, SerializableAppearanceObject3, SerializableAppearanceObject4, "", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.Default)})
        Me.NEW_GRP_BUT.Properties.ContextImageOptions.SvgImage = CType(resources.GetObject("NEW_GRP_BUT.Properties.ContextImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.NEW_GRP_BUT.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.NEW_GRP_BUT.Size = New System.Drawing.Size(62, 50)
        Me.NEW_GRP_BUT.StyleController = Me.LayoutControl1
        Me.NEW_GRP_BUT.TabIndex = 23
        '
        'PictureEdit1
        '
        Me.PictureEdit1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureEdit1.EditValue = resources.GetObject("PictureEdit1.EditValue")
        Me.PictureEdit1.Location = New System.Drawing.Point(142, 12)
        Me.PictureEdit1.Name = "PictureEdit1"
        Me.PictureEdit1.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PictureEdit1.Properties.Appearance.Options.UseBackColor = True
        Me.PictureEdit1.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictureEdit1.Properties.PictureAlignment = System.Drawing.ContentAlignment.TopRight
        Me.PictureEdit1.Properties.ShowCameraMenuItem = DevExpress.XtraEditors.Controls.CameraMenuItemVisibility.Auto
        Me.PictureEdit1.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
        Me.PictureEdit1.Size = New System.Drawing.Size(495, 20)
        Me.PictureEdit1.StyleController = Me.LayoutControl1
        Me.PictureEdit1.TabIndex = 28
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem6, Me.EmptySpaceItem1, Me.LayoutControlItem3, Me.LayoutControlItem2, Me.LayoutControlItem1, Me.EmptySpaceItem3, Me.LayoutControlItem4})
        Me.Root.Name = "Root"
        Me.Root.Size = New System.Drawing.Size(649, 673)
        Me.Root.TextVisible = False
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.NEW_GRP_BUT
        Me.LayoutControlItem6.Location = New System.Drawing.Point(563, 599)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(66, 54)
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(0, 599)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(563, 54)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem3.AppearanceItemCaption.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.LayoutControlItem3.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem3.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItem3.Control = Me.GroupTreeList
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 58)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Padding = New DevExpress.XtraLayout.Utils.Padding(3, 3, 3, 3)
        Me.LayoutControlItem3.Size = New System.Drawing.Size(629, 541)
        Me.LayoutControlItem3.Text = "Group management"
        Me.LayoutControlItem3.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.AutoSize
        Me.LayoutControlItem3.TextLocation = DevExpress.Utils.Locations.Top
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextToControlDistance = 0
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.TextBox1
        Me.LayoutControlItem1.ImageOptions.SvgImage = CType(resources.GetObject("LayoutControlItem1.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.LayoutControlItem1.Location = New System.Drawing.Point(371, 24)
        Me.LayoutControlItem1.MaxSize = New System.Drawing.Size(350, 34)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(153, 34)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(258, 34)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.Text = "Search node:"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(112, 30)
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(130, 24)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(241, 34)
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.PictureEdit1
        Me.LayoutControlItem2.Location = New System.Drawing.Point(130, 0)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(499, 24)
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.LabelControl1.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.LabelControl1.Appearance.Options.UseFont = True
        Me.LabelControl1.Appearance.Options.UseForeColor = True
        Me.LabelControl1.Location = New System.Drawing.Point(12, 12)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(126, 16)
        Me.LabelControl1.StyleController = Me.LayoutControl1
        Me.LabelControl1.TabIndex = 29
        Me.LabelControl1.Text = "Group management"
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.LabelControl1
        Me.LayoutControlItem4.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(130, 58)
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextVisible = False
        '
        'GroupConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.MinimumSize = New System.Drawing.Size(156, 168)
        Me.Name = "GroupConfig"
        Me.Size = New System.Drawing.Size(649, 673)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.GroupTreeList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuNodeOptions.ResumeLayout(False)
        CType(Me.NEW_GRP_BUT.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents NEW_GRP_BUT As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents GroupTreeList As DevExpress.XtraTreeList.TreeList
    Friend WithEvents GroupColumn As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents CheckColumn As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents RepositoryItemCheckEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents TsDelete As ToolStripMenuItem
    Friend WithEvents ContextMenuNodeOptions As ContextMenuStrip
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents OidColumn As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents AddressBookColumn As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents PictureEdit1 As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
End Class
