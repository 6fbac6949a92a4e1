<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class CommandSelectRack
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
        Dim EditorButtonImageOptions1 = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim KeyShortcut1 = New DevExpress.Utils.KeyShortcut()
        Dim SerializableAppearanceObject1 = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject2 = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject3 = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject4 = New DevExpress.Utils.SerializableAppearanceObject()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.customControl = New DevExpress.XtraEditors.XtraUserControl()
        Me.CmbSdCard = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.CmbSelectedRack = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.laySelectedRack = New DevExpress.XtraLayout.LayoutControlItem()
        Me.laySelecetdSdCard = New DevExpress.XtraLayout.LayoutControlItem()
        Me.layCustomControl = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.CmbSdCard.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbSelectedRack.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.laySelectedRack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.laySelecetdSdCard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layCustomControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.customControl)
        Me.LayoutControl1.Controls.Add(Me.CmbSdCard)
        Me.LayoutControl1.Controls.Add(Me.CmbSelectedRack)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(2796, 0, 650, 400)
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(875, 311)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'customControl
        '
        Me.customControl.Location = New System.Drawing.Point(73, 142)
        Me.customControl.Name = "customControl"
        Me.customControl.Size = New System.Drawing.Size(729, 96)
        Me.customControl.TabIndex = 6
        '
        'CmbSdCard
        '
        Me.CmbSdCard.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbSdCard.EditValue = ""
        Me.CmbSdCard.Location = New System.Drawing.Point(673, 118)
        Me.CmbSdCard.Name = "CmbSdCard"
        EditorButtonImageOptions1.AllowGlyphSkinning = DevExpress.Utils.DefaultBoolean.[True]
        EditorButtonImageOptions1.SvgImageSize = New System.Drawing.Size(8, 8)
        Me.CmbSdCard.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton([DevExpress].XtraEditors.Controls.ButtonPredefines.Combo), New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, EditorButtonImageOptions1, KeyShortcut1, SerializableAppearanceObject1, SerializableAppearanceObject2, SerializableAppearanceObject3, SerializableAppearanceObject4, "Search Sd card", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.Default)})
        Me.CmbSdCard.Size = New System.Drawing.Size(129, 20)
        Me.CmbSdCard.StyleController = Me.LayoutControl1
        Me.CmbSdCard.TabIndex = 5
        '
        'CmbSelectedRack
        '
        Me.CmbSelectedRack.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.CmbSelectedRack.Location = New System.Drawing.Point(673, 94)
        Me.CmbSelectedRack.Name = "CmbSelectedRack"
        Me.CmbSelectedRack.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton([DevExpress].XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbSelectedRack.Size = New System.Drawing.Size(129, 20)
        Me.CmbSelectedRack.StyleController = Me.LayoutControl1
        Me.CmbSelectedRack.TabIndex = 4
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.laySelectedRack, Me.laySelecetdSdCard, Me.layCustomControl})
        Me.Root.Name = "Root"
        Me.Root.Padding = New DevExpress.XtraLayout.Utils.Padding(20, 20, 20, 20)
        Me.Root.Size = New System.Drawing.Size(875, 311)
        Me.Root.Spacing = New DevExpress.XtraLayout.Utils.Padding(50, 50, 50, 50)
        '
        'laySelectedRack
        '
        Me.laySelectedRack.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.laySelectedRack.AppearanceItemCaption.Options.UseFont = True
        Me.laySelectedRack.Control = Me.CmbSelectedRack
        Me.laySelectedRack.Location = New System.Drawing.Point(0, 0)
        Me.laySelectedRack.MaxSize = New System.Drawing.Size(733, 24)
        Me.laySelectedRack.MinSize = New System.Drawing.Size(733, 24)
        Me.laySelectedRack.Name = "LayoutControlItem1"
        Me.laySelectedRack.Size = New System.Drawing.Size(733, 24)
        Me.laySelectedRack.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.laySelectedRack.Text = "Selected Rack"
        Me.laySelectedRack.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.laySelectedRack.TextSize = New System.Drawing.Size(100, 20)
        Me.laySelectedRack.TextToControlDistance = 500
        '
        'laySelecetdSdCard
        '
        Me.laySelecetdSdCard.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.laySelecetdSdCard.AppearanceItemCaption.Options.UseFont = True
        Me.laySelecetdSdCard.Control = Me.CmbSdCard
        Me.laySelecetdSdCard.Location = New System.Drawing.Point(0, 24)
        Me.laySelecetdSdCard.MaxSize = New System.Drawing.Size(733, 24)
        Me.laySelecetdSdCard.MinSize = New System.Drawing.Size(733, 24)
        Me.laySelecetdSdCard.Name = "laySelecetdSdCard"
        Me.laySelecetdSdCard.Size = New System.Drawing.Size(733, 24)
        Me.laySelecetdSdCard.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.laySelecetdSdCard.Text = "Selected Sd Card "
        Me.laySelecetdSdCard.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.laySelecetdSdCard.TextLocation = DevExpress.Utils.Locations.Left
        Me.laySelecetdSdCard.TextSize = New System.Drawing.Size(100, 20)
        Me.laySelecetdSdCard.TextToControlDistance = 500
        '
        'layCustomControl
        '
        Me.layCustomControl.Control = Me.customControl
        Me.layCustomControl.Location = New System.Drawing.Point(0, 48)
        Me.layCustomControl.Name = "LayoutControlItem2"
        Me.layCustomControl.Size = New System.Drawing.Size(733, 100)
        Me.layCustomControl.TextSize = New System.Drawing.Size(0, 0)
        Me.layCustomControl.TextVisible = False
        '
        'CommandSelectRack
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Name = "CommandSelectRack"
        Me.Size = New System.Drawing.Size(875, 311)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.CmbSdCard.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbSelectedRack.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.laySelectedRack, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.laySelecetdSdCard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layCustomControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents CmbSelectedRack As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents laySelectedRack As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents CmbSdCard As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents laySelecetdSdCard As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents customControl As DevExpress.XtraEditors.XtraUserControl
    Friend WithEvents layCustomControl As DevExpress.XtraLayout.LayoutControlItem
End Class
