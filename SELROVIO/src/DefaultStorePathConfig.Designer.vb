<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DefaultStorePathConfig
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Friend WithEvents layoutControl As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents layoutControlGroupMain As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents layoutControlGroupInputs As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents layoutControlGroupButtons As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents btnSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnDiscard As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents layoutControlItemQuantity As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents layoutControlItemSave As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents layoutControlItemDiscard As DevExpress.XtraLayout.LayoutControlItem

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla con l'editor del codice
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim EditorButtonImageOptions2 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DefaultStorePathConfig))
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject4 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Me.layoutControl = New DevExpress.XtraLayout.LayoutControl()
        Me.btnSave = New DevExpress.XtraEditors.SimpleButton()
        Me.btnDiscard = New DevExpress.XtraEditors.SimpleButton()
        Me.NewPath = New DevExpress.XtraEditors.ButtonEdit()
        Me.CurrentPath = New DevExpress.XtraEditors.TextEdit()
        Me.layoutControlGroupMain = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.layoutControlGroupInputs = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.layoutControlItemQuantity = New DevExpress.XtraLayout.LayoutControlItem()
        Me.layoutControlItemRackSelection = New DevExpress.XtraLayout.LayoutControlItem()
        Me.layoutControlGroupButtons = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.layoutControlItemSave = New DevExpress.XtraLayout.LayoutControlItem()
        Me.layoutControlItemDiscard = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        CType(Me.layoutControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.layoutControl.SuspendLayout()
        CType(Me.NewPath.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CurrentPath.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutControlGroupMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutControlGroupInputs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutControlItemQuantity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutControlItemRackSelection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutControlGroupButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutControlItemSave, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutControlItemDiscard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'layoutControl
        '
        Me.layoutControl.AllowCustomization = False
        Me.layoutControl.AutoScroll = False
        Me.layoutControl.Controls.Add(Me.btnSave)
        Me.layoutControl.Controls.Add(Me.btnDiscard)
        Me.layoutControl.Controls.Add(Me.NewPath)
        Me.layoutControl.Controls.Add(Me.CurrentPath)
        Me.layoutControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.layoutControl.Location = New System.Drawing.Point(0, 0)
        Me.layoutControl.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.layoutControl.Name = "layoutControl"
        Me.layoutControl.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(2825, 58, 650, 400)
        Me.layoutControl.OptionsView.ShareLookAndFeelWithChildren = False
        Me.layoutControl.Root = Me.layoutControlGroupMain
        Me.layoutControl.Size = New System.Drawing.Size(526, 150)
        Me.layoutControl.TabIndex = 0
        '
        'btnSave
        '
        Me.btnSave.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.btnSave.Appearance.ForeColor = System.Drawing.Color.White
        Me.btnSave.Appearance.Options.UseBackColor = True
        Me.btnSave.Appearance.Options.UseForeColor = True
        Me.btnSave.Location = New System.Drawing.Point(372, 111)
        Me.btnSave.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.btnSave.Size = New System.Drawing.Size(64, 27)
        Me.btnSave.TabIndex = 6
        Me.btnSave.Text = "Save"
        '
        'btnDiscard
        '
        Me.btnDiscard.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.btnDiscard.Appearance.ForeColor = System.Drawing.Color.White
        Me.btnDiscard.Appearance.Options.UseBackColor = True
        Me.btnDiscard.Appearance.Options.UseForeColor = True
        Me.btnDiscard.Location = New System.Drawing.Point(450, 111)
        Me.btnDiscard.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.btnDiscard.Name = "btnDiscard"
        Me.btnDiscard.Size = New System.Drawing.Size(64, 27)
        Me.btnDiscard.TabIndex = 7
        Me.btnDiscard.Text = "Discard"
        '
        'NewPath
        '
        Me.NewPath.Location = New System.Drawing.Point(196, 50)
        Me.NewPath.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.NewPath.Name = "NewPath"
        EditorButtonImageOptions2.SvgImage = CType(resources.GetObject("EditorButtonImageOptions2.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.NewPath.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, EditorButtonImageOptions2, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, SerializableAppearanceObject2, SerializableAppearanceObject3, SerializableAppearanceObject4, "", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.Default)})
        Me.NewPath.Properties.NullValuePrompt = "Select folder"
        Me.NewPath.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.NewPath.Size = New System.Drawing.Size(306, 35)
        Me.NewPath.TabIndex = 5
        Me.NewPath.ToolTip = "Select new Folder "
        '
        'CurrentPath
        '
        Me.CurrentPath.Location = New System.Drawing.Point(196, 24)
        Me.CurrentPath.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.CurrentPath.Name = "CurrentPath"
        Me.CurrentPath.Properties.NullValuePrompt = "Select number"
        Me.CurrentPath.Size = New System.Drawing.Size(306, 22)
        Me.CurrentPath.TabIndex = 4
        Me.CurrentPath.ToolTip = "Current default  path "
        '
        'layoutControlGroupMain
        '
        Me.layoutControlGroupMain.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.layoutControlGroupMain.GroupBordersVisible = False
        Me.layoutControlGroupMain.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.layoutControlGroupInputs, Me.layoutControlGroupButtons, Me.EmptySpaceItem3})
        Me.layoutControlGroupMain.Name = "Root"
        Me.layoutControlGroupMain.Size = New System.Drawing.Size(526, 150)
        Me.layoutControlGroupMain.TextVisible = False
        '
        'layoutControlGroupInputs
        '
        Me.layoutControlGroupInputs.AppearanceGroup.BackColor = System.Drawing.Color.Transparent
        Me.layoutControlGroupInputs.AppearanceGroup.BorderColor = System.Drawing.Color.Transparent
        Me.layoutControlGroupInputs.AppearanceGroup.Options.UseBackColor = True
        Me.layoutControlGroupInputs.AppearanceGroup.Options.UseBorderColor = True
        Me.layoutControlGroupInputs.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.layoutControlItemQuantity, Me.layoutControlItemRackSelection})
        Me.layoutControlGroupInputs.Location = New System.Drawing.Point(0, 0)
        Me.layoutControlGroupInputs.Name = "layoutControlGroupInputs"
        Me.layoutControlGroupInputs.Size = New System.Drawing.Size(506, 89)
        Me.layoutControlGroupInputs.TextVisible = False
        '
        'layoutControlItemQuantity
        '
        Me.layoutControlItemQuantity.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Bold)
        Me.layoutControlItemQuantity.AppearanceItemCaption.Options.UseFont = True
        Me.layoutControlItemQuantity.Control = Me.CurrentPath
        Me.layoutControlItemQuantity.CustomizationFormText = "Current Path:"
        Me.layoutControlItemQuantity.Location = New System.Drawing.Point(0, 0)
        Me.layoutControlItemQuantity.Name = "LayoutControlItemQuantity"
        Me.layoutControlItemQuantity.Size = New System.Drawing.Size(482, 26)
        Me.layoutControlItemQuantity.Text = "Current Path:"
        Me.layoutControlItemQuantity.TextSize = New System.Drawing.Size(160, 16)
        '
        'layoutControlItemRackSelection
        '
        Me.layoutControlItemRackSelection.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Bold)
        Me.layoutControlItemRackSelection.AppearanceItemCaption.Options.UseFont = True
        Me.layoutControlItemRackSelection.Control = Me.NewPath
        Me.layoutControlItemRackSelection.CustomizationFormText = "Select new default Path:"
        Me.layoutControlItemRackSelection.Location = New System.Drawing.Point(0, 26)
        Me.layoutControlItemRackSelection.Name = "LayoutControlItemRackSelection"
        Me.layoutControlItemRackSelection.Size = New System.Drawing.Size(482, 39)
        Me.layoutControlItemRackSelection.Text = "Select new default Path:"
        Me.layoutControlItemRackSelection.TextSize = New System.Drawing.Size(160, 16)
        '
        'layoutControlGroupButtons
        '
        Me.layoutControlGroupButtons.AppearanceGroup.BorderColor = System.Drawing.Color.Transparent
        Me.layoutControlGroupButtons.AppearanceGroup.Options.UseBorderColor = True
        Me.layoutControlGroupButtons.GroupBordersVisible = False
        Me.layoutControlGroupButtons.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.layoutControlItemSave, Me.layoutControlItemDiscard, Me.EmptySpaceItem1, Me.EmptySpaceItem2})
        Me.layoutControlGroupButtons.Location = New System.Drawing.Point(0, 99)
        Me.layoutControlGroupButtons.Name = "layoutControlGroupButtons"
        Me.layoutControlGroupButtons.Size = New System.Drawing.Size(506, 31)
        Me.layoutControlGroupButtons.TextVisible = False
        '
        'layoutControlItemSave
        '
        Me.layoutControlItemSave.Control = Me.btnSave
        Me.layoutControlItemSave.Location = New System.Drawing.Point(360, 0)
        Me.layoutControlItemSave.Name = "LayoutControlItemSave"
        Me.layoutControlItemSave.Size = New System.Drawing.Size(68, 31)
        Me.layoutControlItemSave.TextSize = New System.Drawing.Size(0, 0)
        Me.layoutControlItemSave.TextVisible = False
        '
        'layoutControlItemDiscard
        '
        Me.layoutControlItemDiscard.Control = Me.btnDiscard
        Me.layoutControlItemDiscard.Location = New System.Drawing.Point(438, 0)
        Me.layoutControlItemDiscard.Name = "LayoutControlItemDiscard"
        Me.layoutControlItemDiscard.Size = New System.Drawing.Size(68, 31)
        Me.layoutControlItemDiscard.TextSize = New System.Drawing.Size(0, 0)
        Me.layoutControlItemDiscard.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(0, 0)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(360, 31)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(428, 0)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(10, 31)
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(0, 89)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(506, 10)
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'DefaultStorePathConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.layoutControl)
        Me.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Name = "DefaultStorePathConfig"
        Me.Size = New System.Drawing.Size(526, 150)
        CType(Me.layoutControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.layoutControl.ResumeLayout(False)
        CType(Me.NewPath.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CurrentPath.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutControlGroupMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutControlGroupInputs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutControlItemQuantity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutControlItemRackSelection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutControlGroupButtons, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutControlItemSave, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutControlItemDiscard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents NewPath As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents CurrentPath As DevExpress.XtraEditors.TextEdit
    Friend WithEvents layoutControlItemRackSelection As DevExpress.XtraLayout.LayoutControlItem
End Class
