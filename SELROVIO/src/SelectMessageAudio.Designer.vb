<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectMessageAudio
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
        Dim EditorButtonImageOptions1 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SelectMessageAudio))
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject4 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SimpleContextButton1 As DevExpress.Utils.SimpleContextButton = New DevExpress.Utils.SimpleContextButton()
        Dim EditorButtonImageOptions2 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim SerializableAppearanceObject5 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject6 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject7 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject8 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SimpleContextButton2 As DevExpress.Utils.SimpleContextButton = New DevExpress.Utils.SimpleContextButton()
        Dim EditorButtonImageOptions3 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim SerializableAppearanceObject9 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject10 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject11 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject12 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.ethernetToggle = New DevExpress.XtraEditors.CheckEdit()
        Me.luThreeMessage = New DevExpress.XtraEditors.LookUpEdit()
        Me.luSecondMessage = New DevExpress.XtraEditors.LookUpEdit()
        Me.luFirstMessage = New DevExpress.XtraEditors.LookUpEdit()
        Me.btnOptionAudio = New DevExpress.XtraEditors.SimpleButton()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.layFirstMessage = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.laySecondMessage = New DevExpress.XtraLayout.LayoutControlItem()
        Me.layThreeMessage = New DevExpress.XtraLayout.LayoutControlItem()
        Me.layEthernet = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.ethernetToggle.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.luThreeMessage.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.luSecondMessage.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.luFirstMessage.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layFirstMessage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.laySecondMessage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layThreeMessage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layEthernet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.ethernetToggle)
        Me.LayoutControl1.Controls.Add(Me.luThreeMessage)
        Me.LayoutControl1.Controls.Add(Me.luSecondMessage)
        Me.LayoutControl1.Controls.Add(Me.luFirstMessage)
        Me.LayoutControl1.Controls.Add(Me.btnOptionAudio)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.MaximumSize = New System.Drawing.Size(0, 150)
        Me.LayoutControl1.MinimumSize = New System.Drawing.Size(0, 86)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(332, 392, 650, 400)
        Me.LayoutControl1.OptionsView.EnableIndentsInGroupsWithoutBorders = True
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(1058, 150)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'ethernetToggle
        '
        Me.ethernetToggle.Location = New System.Drawing.Point(820, 2)
        Me.ethernetToggle.MaximumSize = New System.Drawing.Size(30, 0)
        Me.ethernetToggle.Name = "ethernetToggle"
        Me.ethernetToggle.Properties.Caption = ""
        Me.ethernetToggle.Properties.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgToggle1
        Me.ethernetToggle.Properties.CheckBoxOptions.SvgColorChecked = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(112, Byte), Integer))
        Me.ethernetToggle.Properties.CheckBoxOptions.SvgColorUnchecked = System.Drawing.Color.Gray
        Me.ethernetToggle.Size = New System.Drawing.Size(26, 26)
        Me.ethernetToggle.StyleController = Me.LayoutControl1
        Me.ethernetToggle.TabIndex = 9
        '
        'luThreeMessage
        '
        Me.luThreeMessage.Location = New System.Drawing.Point(159, 62)
        Me.luThreeMessage.Name = "luThreeMessage"
        Me.luThreeMessage.Properties.AllowMouseWheel = False
        EditorButtonImageOptions1.SvgImage = CType(resources.GetObject("EditorButtonImageOptions1.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        EditorButtonImageOptions1.SvgImageSize = New System.Drawing.Size(15, 15)
        Me.luThreeMessage.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo), New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, EditorButtonImageOptions1, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, SerializableAppearanceObject2, SerializableAppearanceObject3, SerializableAppearanceObject4, "", "settings", Nothing, DevExpress.Utils.ToolTipAnchor.Default)})
        SimpleContextButton1.AlignmentOptions.Panel = DevExpress.Utils.ContextItemPanel.Center
        SimpleContextButton1.AlignmentOptions.Position = DevExpress.Utils.ContextItemPosition.Far
        SimpleContextButton1.Id = New System.Guid("7cd353d2-cb9d-4f42-969a-bb2bd329742d")
        SimpleContextButton1.ImageOptionsCollection.ItemNormal.UseDefaultImage = True
        SimpleContextButton1.Name = "addItem"
        Me.luThreeMessage.Properties.ContextButtons.Add(SimpleContextButton1)
        Me.luThreeMessage.Size = New System.Drawing.Size(687, 29)
        Me.luThreeMessage.StyleController = Me.LayoutControl1
        Me.luThreeMessage.TabIndex = 6
        '
        'luSecondMessage
        '
        Me.luSecondMessage.Location = New System.Drawing.Point(159, 33)
        Me.luSecondMessage.Name = "luSecondMessage"
        Me.luSecondMessage.Properties.AllowMouseWheel = False
        EditorButtonImageOptions2.SvgImage = CType(resources.GetObject("EditorButtonImageOptions2.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        EditorButtonImageOptions2.SvgImageSize = New System.Drawing.Size(15, 15)
        Me.luSecondMessage.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo), New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, EditorButtonImageOptions2, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject5, SerializableAppearanceObject6, SerializableAppearanceObject7, SerializableAppearanceObject8, "", "settings", Nothing, DevExpress.Utils.ToolTipAnchor.Default)})
        SimpleContextButton2.AlignmentOptions.Panel = DevExpress.Utils.ContextItemPanel.Center
        SimpleContextButton2.AlignmentOptions.Position = DevExpress.Utils.ContextItemPosition.Far
        SimpleContextButton2.Id = New System.Guid("7cd353d2-cb9d-4f42-969a-bb2bd329742d")
        SimpleContextButton2.ImageOptionsCollection.ItemNormal.UseDefaultImage = True
        SimpleContextButton2.Name = "addItem"
        Me.luSecondMessage.Properties.ContextButtons.Add(SimpleContextButton2)
        Me.luSecondMessage.Size = New System.Drawing.Size(687, 29)
        Me.luSecondMessage.StyleController = Me.LayoutControl1
        Me.luSecondMessage.TabIndex = 5
        '
        'luFirstMessage
        '
        Me.luFirstMessage.Location = New System.Drawing.Point(159, 2)
        Me.luFirstMessage.Margin = New System.Windows.Forms.Padding(0)
        Me.luFirstMessage.Name = "luFirstMessage"
        Me.luFirstMessage.Properties.AllowMouseWheel = False
        EditorButtonImageOptions3.SvgImage = CType(resources.GetObject("EditorButtonImageOptions3.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        EditorButtonImageOptions3.SvgImageSize = New System.Drawing.Size(15, 15)
        Me.luFirstMessage.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo), New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, EditorButtonImageOptions3, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject9, SerializableAppearanceObject10, SerializableAppearanceObject11, SerializableAppearanceObject12, "", "settings", Nothing, DevExpress.Utils.ToolTipAnchor.Default)})
        Me.luFirstMessage.Properties.NullText = ""
        Me.luFirstMessage.Size = New System.Drawing.Size(582, 29)
        Me.luFirstMessage.StyleController = Me.LayoutControl1
        Me.luFirstMessage.TabIndex = 4
        '
        'btnOptionAudio
        '
        Me.btnOptionAudio.ImageOptions.SvgImage = CType(resources.GetObject("btnOptionAudio.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.btnOptionAudio.ImageOptions.SvgImageColorizationMode = DevExpress.Utils.SvgImageColorizationMode.Full
        Me.btnOptionAudio.ImageOptions.SvgImageSize = New System.Drawing.Size(50, 50)
        Me.btnOptionAudio.Location = New System.Drawing.Point(850, 2)
        Me.btnOptionAudio.Name = "btnOptionAudio"
        Me.btnOptionAudio.PaintStyle = DevExpress.XtraEditors.Controls.PaintStyles.Light
        Me.btnOptionAudio.Size = New System.Drawing.Size(206, 146)
        Me.btnOptionAudio.StyleController = Me.LayoutControl1
        Me.btnOptionAudio.TabIndex = 7
        Me.btnOptionAudio.Visible = False
        '
        'Root
        '
        Me.Root.AppearanceGroup.Font = New System.Drawing.Font("Tahoma", 8.75!)
        Me.Root.AppearanceGroup.ForeColor = System.Drawing.Color.Black
        Me.Root.AppearanceGroup.Options.UseFont = True
        Me.Root.AppearanceGroup.Options.UseForeColor = True
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.GroupStyle = DevExpress.Utils.GroupStyle.Light
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.layFirstMessage, Me.LayoutControlItem4, Me.laySecondMessage, Me.layThreeMessage, Me.layEthernet})
        Me.Root.Name = "Root"
        Me.Root.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.Root.Size = New System.Drawing.Size(1058, 150)
        Me.Root.TextLocation = DevExpress.Utils.Locations.[Default]
        Me.Root.TextVisible = False
        '
        'layFirstMessage
        '
        Me.layFirstMessage.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.75!, System.Drawing.FontStyle.Bold)
        Me.layFirstMessage.AppearanceItemCaption.Options.UseFont = True
        Me.layFirstMessage.Control = Me.luFirstMessage
        Me.layFirstMessage.Location = New System.Drawing.Point(0, 0)
        Me.layFirstMessage.MaxSize = New System.Drawing.Size(0, 31)
        Me.layFirstMessage.MinSize = New System.Drawing.Size(178, 31)
        Me.layFirstMessage.Name = "layFirstMessage"
        Me.layFirstMessage.Size = New System.Drawing.Size(743, 31)
        Me.layFirstMessage.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.layFirstMessage.Text = "First Audio"
        Me.layFirstMessage.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.layFirstMessage.TextLocation = DevExpress.Utils.Locations.Top
        Me.layFirstMessage.TextSize = New System.Drawing.Size(115, 18)
        Me.layFirstMessage.TextToControlDistance = 42
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.btnOptionAudio
        Me.LayoutControlItem4.Location = New System.Drawing.Point(848, 0)
        Me.LayoutControlItem4.MinSize = New System.Drawing.Size(70, 74)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.OptionsTableLayoutItem.ColumnIndex = 3
        Me.LayoutControlItem4.Size = New System.Drawing.Size(210, 150)
        Me.LayoutControlItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextVisible = False
        Me.LayoutControlItem4.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.OnlyInCustomization
        '
        'laySecondMessage
        '
        Me.laySecondMessage.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.75!, System.Drawing.FontStyle.Bold)
        Me.laySecondMessage.AppearanceItemCaption.Options.UseFont = True
        Me.laySecondMessage.AppearanceItemCaption.Options.UseTextOptions = True
        Me.laySecondMessage.AppearanceItemCaption.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.laySecondMessage.Control = Me.luSecondMessage
        Me.laySecondMessage.Location = New System.Drawing.Point(0, 31)
        Me.laySecondMessage.MaxSize = New System.Drawing.Size(0, 29)
        Me.laySecondMessage.MinSize = New System.Drawing.Size(1, 29)
        Me.laySecondMessage.Name = "laySecondMessage"
        Me.laySecondMessage.OptionsTableLayoutItem.ColumnIndex = 1
        Me.laySecondMessage.Size = New System.Drawing.Size(848, 29)
        Me.laySecondMessage.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.laySecondMessage.Text = "Second Audio"
        Me.laySecondMessage.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.laySecondMessage.TextLocation = DevExpress.Utils.Locations.Top
        Me.laySecondMessage.TextSize = New System.Drawing.Size(115, 18)
        Me.laySecondMessage.TextToControlDistance = 42
        '
        'layThreeMessage
        '
        Me.layThreeMessage.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.75!, System.Drawing.FontStyle.Bold)
        Me.layThreeMessage.AppearanceItemCaption.Options.UseFont = True
        Me.layThreeMessage.Control = Me.luThreeMessage
        Me.layThreeMessage.Location = New System.Drawing.Point(0, 60)
        Me.layThreeMessage.MaxSize = New System.Drawing.Size(0, 29)
        Me.layThreeMessage.MinSize = New System.Drawing.Size(1, 29)
        Me.layThreeMessage.Name = "layThreeMessage"
        Me.layThreeMessage.OptionsTableLayoutItem.ColumnIndex = 2
        Me.layThreeMessage.Size = New System.Drawing.Size(848, 90)
        Me.layThreeMessage.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.layThreeMessage.Text = "Third Audio"
        Me.layThreeMessage.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.layThreeMessage.TextLocation = DevExpress.Utils.Locations.Top
        Me.layThreeMessage.TextSize = New System.Drawing.Size(115, 18)
        Me.layThreeMessage.TextToControlDistance = 42
        '
        'layEthernet
        '
        Me.layEthernet.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.75!, System.Drawing.FontStyle.Bold)
        Me.layEthernet.AppearanceItemCaption.Options.UseFont = True
        Me.layEthernet.Control = Me.ethernetToggle
        Me.layEthernet.Location = New System.Drawing.Point(743, 0)
        Me.layEthernet.MaxSize = New System.Drawing.Size(105, 30)
        Me.layEthernet.MinSize = New System.Drawing.Size(105, 30)
        Me.layEthernet.Name = "layEthernet"
        Me.layEthernet.Size = New System.Drawing.Size(105, 31)
        Me.layEthernet.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.layEthernet.Text = "Ethernet"
        Me.layEthernet.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.layEthernet.TextSize = New System.Drawing.Size(70, 20)
        Me.layEthernet.TextToControlDistance = 5
        '
        'SelectMessageAudio
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.MaximumSize = New System.Drawing.Size(0, 150)
        Me.MinimumSize = New System.Drawing.Size(0, 83)
        Me.Name = "SelectMessageAudio"
        Me.Size = New System.Drawing.Size(1058, 83)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.ethernetToggle.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.luThreeMessage.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.luSecondMessage.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.luFirstMessage.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layFirstMessage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.laySecondMessage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layThreeMessage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layEthernet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents luFirstMessage As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents luThreeMessage As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents luSecondMessage As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents laySecondMessage As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents layFirstMessage As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents layThreeMessage As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btnOptionAudio As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ethernetToggle As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents layEthernet As DevExpress.XtraLayout.LayoutControlItem
End Class
