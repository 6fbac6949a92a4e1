Partial Class AudioConfiguration
    Inherits DevExpress.XtraEditors.XtraUserControl

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim EditorButtonImageOptions1 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AudioConfiguration))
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
        Dim EditorButtonImageOptions4 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim SerializableAppearanceObject13 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject14 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject15 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject16 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.UPLOAD_ALL_FILES_BUTTON = New DevExpress.XtraEditors.ButtonEdit()
        Me.TextEdit1 = New DevExpress.XtraEditors.TextEdit()
        Me.ADD_FILE_BUT = New DevExpress.XtraEditors.ButtonEdit()
        Me.GridControlFileList = New DevExpress.XtraGrid.GridControl()
        Me.GridViewFileList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumnFile = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumnHz = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumnKB = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumnPlay = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.BtnEditPlay = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.GridColumnDelete = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.BtnEditDelete = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.GridColumnMex1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemPopupContainerEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit()
        Me.GridColumnMex2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumnSD = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEditSD = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.GridColumnId1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumnId2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.LookUpEditHz = New DevExpress.XtraEditors.LookUpEdit()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItemHz = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.AudioStructureBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.UPLOAD_ALL_FILES_BUTTON.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ADD_FILE_BUT.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControlFileList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewFileList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BtnEditPlay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BtnEditDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemPopupContainerEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEditSD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LookUpEditHz.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItemHz, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AudioStructureBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.UPLOAD_ALL_FILES_BUTTON)
        Me.LayoutControl1.Controls.Add(Me.TextEdit1)
        Me.LayoutControl1.Controls.Add(Me.ADD_FILE_BUT)
        Me.LayoutControl1.Controls.Add(Me.GridControlFileList)
        Me.LayoutControl1.Controls.Add(Me.LookUpEditHz)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(2825, 58, 650, 400)
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(736, 536)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'UPLOAD_ALL_FILES_BUTTON
        '
        Me.UPLOAD_ALL_FILES_BUTTON.Location = New System.Drawing.Point(606, 494)
        Me.UPLOAD_ALL_FILES_BUTTON.Name = "UPLOAD_ALL_FILES_BUTTON"
        EditorButtonImageOptions1.SvgImage = CType(resources.GetObject("EditorButtonImageOptions1.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.UPLOAD_ALL_FILES_BUTTON.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, EditorButtonImageOptions1, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, SerializableAppearanceObject2, SerializableAppearanceObject3, SerializableAppearanceObject4, "", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.[Default])})
        Me.UPLOAD_ALL_FILES_BUTTON.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.UPLOAD_ALL_FILES_BUTTON.Size = New System.Drawing.Size(62, 40)
        Me.UPLOAD_ALL_FILES_BUTTON.StyleController = Me.LayoutControl1
        Me.UPLOAD_ALL_FILES_BUTTON.TabIndex = 24
        '
        'TextEdit1
        '
        Me.TextEdit1.Location = New System.Drawing.Point(438, 2)
        Me.TextEdit1.Margin = New System.Windows.Forms.Padding(2)
        Me.TextEdit1.Name = "TextEdit1"
        Me.TextEdit1.Size = New System.Drawing.Size(296, 22)
        Me.TextEdit1.StyleController = Me.LayoutControl1
        Me.TextEdit1.TabIndex = 23
        '
        'ADD_FILE_BUT
        '
        Me.ADD_FILE_BUT.Location = New System.Drawing.Point(672, 494)
        Me.ADD_FILE_BUT.Name = "ADD_FILE_BUT"
        EditorButtonImageOptions2.SvgImage = CType(resources.GetObject("EditorButtonImageOptions2.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.ADD_FILE_BUT.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, EditorButtonImageOptions2, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject5, SerializableAppearanceObject6, SerializableAppearanceObject7, SerializableAppearanceObject8, "", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.[Default])})
        Me.ADD_FILE_BUT.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.ADD_FILE_BUT.Size = New System.Drawing.Size(62, 40)
        Me.ADD_FILE_BUT.StyleController = Me.LayoutControl1
        Me.ADD_FILE_BUT.TabIndex = 20
        '
        'GridControlFileList
        '
        '
        'GridControlFileList.EmbeddedNavigator
        '
        Me.GridControlFileList.EmbeddedNavigator.Margin = New System.Windows.Forms.Padding(4)
        Me.GridControlFileList.Location = New System.Drawing.Point(2, 69)
        Me.GridControlFileList.MainView = Me.GridViewFileList
        Me.GridControlFileList.Name = "GridControlFileList"
        Me.GridControlFileList.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.BtnEditPlay, Me.BtnEditDelete, Me.RepositoryItemCheckEditSD, Me.RepositoryItemPopupContainerEdit1})
        Me.GridControlFileList.Size = New System.Drawing.Size(732, 421)
        Me.GridControlFileList.TabIndex = 18
        Me.GridControlFileList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewFileList})
        '
        'GridViewFileList
        '
        Me.GridViewFileList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumnFile, Me.GridColumnHz, Me.GridColumnKB, Me.GridColumnPlay, Me.GridColumnDelete, Me.GridColumnMex1, Me.GridColumnMex2, Me.GridColumnSD, Me.GridColumnId1, Me.GridColumnId2})
        Me.GridViewFileList.DetailHeight = 431
        Me.GridViewFileList.GridControl = Me.GridControlFileList
        Me.GridViewFileList.Name = "GridViewFileList"
        Me.GridViewFileList.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridViewFileList.OptionsFind.AllowFindPanel = False
        Me.GridViewFileList.OptionsFind.ShowSearchNavButtons = False
        Me.GridViewFileList.OptionsView.ShowGroupPanel = False
        '
        'GridColumnFile
        '
        Me.GridColumnFile.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.GridColumnFile.AppearanceHeader.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.GridColumnFile.AppearanceHeader.Options.UseFont = True
        Me.GridColumnFile.AppearanceHeader.Options.UseForeColor = True
        Me.GridColumnFile.Caption = "File"
        Me.GridColumnFile.FieldName = "FileName"
        Me.GridColumnFile.MinWidth = 23
        Me.GridColumnFile.Name = "GridColumnFile"
        Me.GridColumnFile.OptionsColumn.AllowEdit = False
        Me.GridColumnFile.OptionsColumn.ReadOnly = True
        Me.GridColumnFile.Visible = True
        Me.GridColumnFile.VisibleIndex = 0
        Me.GridColumnFile.Width = 324
        '
        'GridColumnHz
        '
        Me.GridColumnHz.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.GridColumnHz.AppearanceHeader.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.GridColumnHz.AppearanceHeader.Options.UseFont = True
        Me.GridColumnHz.AppearanceHeader.Options.UseForeColor = True
        Me.GridColumnHz.Caption = "Hz"
        Me.GridColumnHz.FieldName = "Frequency"
        Me.GridColumnHz.MinWidth = 23
        Me.GridColumnHz.Name = "GridColumnHz"
        Me.GridColumnHz.OptionsColumn.ReadOnly = True
        Me.GridColumnHz.Visible = True
        Me.GridColumnHz.VisibleIndex = 1
        Me.GridColumnHz.Width = 97
        '
        'GridColumnKB
        '
        Me.GridColumnKB.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.GridColumnKB.AppearanceHeader.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.GridColumnKB.AppearanceHeader.Options.UseFont = True
        Me.GridColumnKB.AppearanceHeader.Options.UseForeColor = True
        Me.GridColumnKB.Caption = "KB"
        Me.GridColumnKB.FieldName = "Kb"
        Me.GridColumnKB.MinWidth = 23
        Me.GridColumnKB.Name = "GridColumnKB"
        Me.GridColumnKB.OptionsColumn.ReadOnly = True
        Me.GridColumnKB.Visible = True
        Me.GridColumnKB.VisibleIndex = 2
        Me.GridColumnKB.Width = 100
        '
        'GridColumnPlay
        '
        Me.GridColumnPlay.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.GridColumnPlay.AppearanceHeader.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.GridColumnPlay.AppearanceHeader.Options.UseFont = True
        Me.GridColumnPlay.AppearanceHeader.Options.UseForeColor = True
        Me.GridColumnPlay.Caption = "Play"
        Me.GridColumnPlay.ColumnEdit = Me.BtnEditPlay
        Me.GridColumnPlay.FieldName = "colPlay"
        Me.GridColumnPlay.MinWidth = 23
        Me.GridColumnPlay.Name = "GridColumnPlay"
        Me.GridColumnPlay.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowAlways
        Me.GridColumnPlay.Visible = True
        Me.GridColumnPlay.VisibleIndex = 3
        Me.GridColumnPlay.Width = 88
        '
        'BtnEditPlay
        '
        Me.BtnEditPlay.AllowHtmlDraw = DevExpress.Utils.DefaultBoolean.[True]
        Me.BtnEditPlay.Appearance.Options.UseImage = True
        Me.BtnEditPlay.AutoHeight = False
        EditorButtonImageOptions3.SvgImage = CType(resources.GetObject("EditorButtonImageOptions3.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        EditorButtonImageOptions3.SvgImageColorizationMode = DevExpress.Utils.SvgImageColorizationMode.CommonPalette
        EditorButtonImageOptions3.SvgImageSize = New System.Drawing.Size(20, 20)
        SerializableAppearanceObject9.Options.UseImage = True
        SerializableAppearanceObject10.Options.UseImage = True
        SerializableAppearanceObject11.Options.UseImage = True
        SerializableAppearanceObject12.Options.UseImage = True
        Me.BtnEditPlay.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, EditorButtonImageOptions3, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject9, SerializableAppearanceObject10, SerializableAppearanceObject11, SerializableAppearanceObject12, "", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.[Default])})
        Me.BtnEditPlay.Name = "BtnEditPlay"
        Me.BtnEditPlay.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.BtnEditPlay.UseMaskAsDisplayFormat = True
        '
        'GridColumnDelete
        '
        Me.GridColumnDelete.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.GridColumnDelete.AppearanceHeader.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.GridColumnDelete.AppearanceHeader.Options.UseFont = True
        Me.GridColumnDelete.AppearanceHeader.Options.UseForeColor = True
        Me.GridColumnDelete.Caption = "Delete"
        Me.GridColumnDelete.ColumnEdit = Me.BtnEditDelete
        Me.GridColumnDelete.FieldName = "colDelete"
        Me.GridColumnDelete.MinWidth = 23
        Me.GridColumnDelete.Name = "GridColumnDelete"
        Me.GridColumnDelete.Visible = True
        Me.GridColumnDelete.VisibleIndex = 4
        Me.GridColumnDelete.Width = 97
        '
        'BtnEditDelete
        '
        Me.BtnEditDelete.Appearance.Options.UseImage = True
        Me.BtnEditDelete.AutoHeight = False
        EditorButtonImageOptions4.SvgImage = CType(resources.GetObject("EditorButtonImageOptions4.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        EditorButtonImageOptions4.SvgImageSize = New System.Drawing.Size(15, 15)
        SerializableAppearanceObject13.Options.UseImage = True
        Me.BtnEditDelete.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, EditorButtonImageOptions4, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject13, SerializableAppearanceObject14, SerializableAppearanceObject15, SerializableAppearanceObject16, "", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.[Default])})
        Me.BtnEditDelete.Name = "BtnEditDelete"
        Me.BtnEditDelete.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.BtnEditDelete.UseMaskAsDisplayFormat = True
        '
        'GridColumnMex1
        '
        Me.GridColumnMex1.Caption = "Messaggio interno 1"
        Me.GridColumnMex1.ColumnEdit = Me.RepositoryItemPopupContainerEdit1
        Me.GridColumnMex1.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.GridColumnMex1.FieldName = "ZonesMex1"
        Me.GridColumnMex1.MinWidth = 23
        Me.GridColumnMex1.Name = "GridColumnMex1"
        Me.GridColumnMex1.UnboundType = DevExpress.Data.UnboundColumnType.[String]
        Me.GridColumnMex1.Visible = True
        Me.GridColumnMex1.VisibleIndex = 5
        Me.GridColumnMex1.Width = 177
        '
        'RepositoryItemPopupContainerEdit1
        '
        Me.RepositoryItemPopupContainerEdit1.AutoHeight = False
        Me.RepositoryItemPopupContainerEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemPopupContainerEdit1.Name = "RepositoryItemPopupContainerEdit1"
        '
        'GridColumnMex2
        '
        Me.GridColumnMex2.Caption = "Messaggio interno 2"
        Me.GridColumnMex2.FieldName = "ZonesMex2"
        Me.GridColumnMex2.MinWidth = 23
        Me.GridColumnMex2.Name = "GridColumnMex2"
        Me.GridColumnMex2.Visible = True
        Me.GridColumnMex2.VisibleIndex = 6
        Me.GridColumnMex2.Width = 159
        '
        'GridColumnSD
        '
        Me.GridColumnSD.Caption = "SD"
        Me.GridColumnSD.ColumnEdit = Me.RepositoryItemCheckEditSD
        Me.GridColumnSD.FieldName = "SavedSD"
        Me.GridColumnSD.MinWidth = 23
        Me.GridColumnSD.Name = "GridColumnSD"
        Me.GridColumnSD.Visible = True
        Me.GridColumnSD.VisibleIndex = 7
        Me.GridColumnSD.Width = 110
        '
        'RepositoryItemCheckEditSD
        '
        Me.RepositoryItemCheckEditSD.AutoHeight = False
        Me.RepositoryItemCheckEditSD.Name = "RepositoryItemCheckEditSD"
        '
        'GridColumnId1
        '
        Me.GridColumnId1.Caption = "GridColumnId1"
        Me.GridColumnId1.FieldName = "IdMex1"
        Me.GridColumnId1.MinWidth = 23
        Me.GridColumnId1.Name = "GridColumnId1"
        Me.GridColumnId1.Width = 87
        '
        'GridColumnId2
        '
        Me.GridColumnId2.Caption = "GridColumnId2"
        Me.GridColumnId2.FieldName = "IdMex2"
        Me.GridColumnId2.MinWidth = 23
        Me.GridColumnId2.Name = "GridColumnId2"
        Me.GridColumnId2.Width = 87
        '
        'LookUpEditHz
        '
        Me.LookUpEditHz.Location = New System.Drawing.Point(282, 37)
        Me.LookUpEditHz.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.LookUpEditHz.Name = "LookUpEditHz"
        Me.LookUpEditHz.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LookUpEditHz.Properties.NullText = ""
        Me.LookUpEditHz.Properties.PopupSizeable = False
        Me.LookUpEditHz.Size = New System.Drawing.Size(452, 22)
        Me.LookUpEditHz.StyleController = Me.LayoutControl1
        Me.LookUpEditHz.TabIndex = 25
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem4, Me.EmptySpaceItem1, Me.LayoutControlItem2, Me.LayoutControlItem3, Me.LayoutControlItemHz, Me.LayoutControlItem1, Me.EmptySpaceItem2})
        Me.Root.Name = "Root"
        Me.Root.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.Root.Size = New System.Drawing.Size(736, 536)
        Me.Root.TextVisible = False
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.GridControlFileList
        Me.LayoutControlItem4.Location = New System.Drawing.Point(0, 67)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(736, 425)
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(0, 492)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(604, 44)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.ADD_FILE_BUT
        Me.LayoutControlItem2.Location = New System.Drawing.Point(670, 492)
        Me.LayoutControlItem2.MaxSize = New System.Drawing.Size(0, 44)
        Me.LayoutControlItem2.MinSize = New System.Drawing.Size(60, 44)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(66, 44)
        Me.LayoutControlItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.UPLOAD_ALL_FILES_BUTTON
        Me.LayoutControlItem3.Location = New System.Drawing.Point(604, 492)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(66, 44)
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlItemHz
        '
        Me.LayoutControlItemHz.Control = Me.LookUpEditHz
        Me.LayoutControlItemHz.Location = New System.Drawing.Point(0, 29)
        Me.LayoutControlItemHz.Name = "LayoutControlItemHz"
        Me.LayoutControlItemHz.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 8, 8)
        Me.LayoutControlItemHz.Size = New System.Drawing.Size(736, 38)
        Me.LayoutControlItemHz.Text = "Compiling frequency for zone audio messages:"
        Me.LayoutControlItemHz.TextSize = New System.Drawing.Size(268, 16)
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.TextEdit1
        Me.LayoutControlItem1.ImageOptions.ImageToTextDistance = 0
        Me.LayoutControlItem1.ImageOptions.SvgImage = CType(resources.GetObject("LayoutControlItem1.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.LayoutControlItem1.Location = New System.Drawing.Point(386, 0)
        Me.LayoutControlItem1.MaxSize = New System.Drawing.Size(350, 29)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(182, 29)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(350, 29)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.Text = " "
        Me.LayoutControlItem1.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.LayoutControlItem1.TextLocation = DevExpress.Utils.Locations.Left
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(50, 25)
        Me.LayoutControlItem1.TextToControlDistance = 0
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(0, 0)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(386, 29)
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'AudioStructureBindingSource
        '
        Me.AudioStructureBindingSource.AllowNew = True
        Me.AudioStructureBindingSource.DataSource = GetType(TORVEREX.SdCard.AudioStructure)
        '
        'AudioConfiguration
        '
        Me.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.MinimumSize = New System.Drawing.Size(0, 253)
        Me.Name = "AudioConfiguration"
        Me.Size = New System.Drawing.Size(736, 536)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.UPLOAD_ALL_FILES_BUTTON.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ADD_FILE_BUT.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControlFileList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewFileList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BtnEditPlay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BtnEditDelete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemPopupContainerEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEditSD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LookUpEditHz.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItemHz, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AudioStructureBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
