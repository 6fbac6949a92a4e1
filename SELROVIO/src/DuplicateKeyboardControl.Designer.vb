<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DuplicateKeyboardControl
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents layoutControl As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents layoutControlGroupMain As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents layoutControlGroupInputs As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents layoutControlGroupButtons As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents comboBoxQuantity As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents comboBoxRackSelection As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents btnSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnDiscard As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents layoutControlItemQuantity As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents layoutControlItemRackSelection As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents layoutControlItemSave As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents layoutControlItemDiscard As DevExpress.XtraLayout.LayoutControlItem

    'Richiesto da Progettazione Windows Form
    'Può essere modificato in Progettazione Windows Form.  
    'Non modificarlo nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.layoutControl = New DevExpress.XtraLayout.LayoutControl()
        Me.comboBoxQuantity = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.comboBoxRackSelection = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.btnSave = New DevExpress.XtraEditors.SimpleButton()
        Me.btnDiscard = New DevExpress.XtraEditors.SimpleButton()
        Me.layoutControlGroupMain = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.layoutControlGroupInputs = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.layoutControlItemQuantity = New DevExpress.XtraLayout.LayoutControlItem()
        Me.layoutControlItemRackSelection = New DevExpress.XtraLayout.LayoutControlItem()
        Me.layoutControlGroupButtons = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.layoutControlItemSave = New DevExpress.XtraLayout.LayoutControlItem()
        Me.layoutControlItemDiscard = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        CType(Me.layoutControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.layoutControl.SuspendLayout()
        CType(Me.comboBoxQuantity.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.comboBoxRackSelection.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutControlGroupMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutControlGroupInputs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutControlItemQuantity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutControlItemRackSelection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutControlGroupButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutControlItemSave, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutControlItemDiscard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'layoutControl
        '
        Me.layoutControl.AllowCustomization = False
        Me.layoutControl.AutoScroll = False
        Me.layoutControl.Controls.Add(Me.comboBoxQuantity)
        Me.layoutControl.Controls.Add(Me.comboBoxRackSelection)
        Me.layoutControl.Controls.Add(Me.btnSave)
        Me.layoutControl.Controls.Add(Me.btnDiscard)
        Me.layoutControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.layoutControl.Location = New System.Drawing.Point(0, 0)
        Me.layoutControl.Name = "layoutControl"
        Me.layoutControl.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(2825, 58, 650, 400)
        Me.layoutControl.OptionsView.ShareLookAndFeelWithChildren = False
        Me.layoutControl.Root = Me.layoutControlGroupMain
        Me.layoutControl.Size = New System.Drawing.Size(527, 150)
        Me.layoutControl.TabIndex = 0
        '
        'comboBoxQuantity
        '
        Me.comboBoxQuantity.Location = New System.Drawing.Point(151, 24)
        Me.comboBoxQuantity.Name = "comboBoxQuantity"
        Me.comboBoxQuantity.Properties.NullValuePrompt = "Select number"
        Me.comboBoxQuantity.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.comboBoxQuantity.Size = New System.Drawing.Size(352, 22)
        Me.comboBoxQuantity.TabIndex = 4
        Me.comboBoxQuantity.ToolTip = "Choose the number of keyboards"
        '
        'comboBoxRackSelection
        '
        Me.comboBoxRackSelection.Location = New System.Drawing.Point(151, 50)
        Me.comboBoxRackSelection.Name = "comboBoxRackSelection"
        Me.comboBoxRackSelection.Properties.NullValuePrompt = "Select Rack"
        Me.comboBoxRackSelection.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.comboBoxRackSelection.Size = New System.Drawing.Size(352, 22)
        Me.comboBoxRackSelection.TabIndex = 5
        Me.comboBoxRackSelection.ToolTip = "Select the rack for keyboards"
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.btnSave.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.btnSave.Appearance.ForeColor = System.Drawing.Color.White
        Me.btnSave.Appearance.Options.UseBackColor = True
        Me.btnSave.Appearance.Options.UseForeColor = True
        Me.btnSave.AppearanceDisabled.BackColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.btnSave.AppearanceDisabled.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.btnSave.AppearanceDisabled.ForeColor = System.Drawing.Color.White
        Me.btnSave.AppearanceDisabled.Options.UseBackColor = True
        Me.btnSave.AppearanceDisabled.Options.UseForeColor = True
        Me.btnSave.AppearanceHovered.ForeColor = System.Drawing.Color.Blue
        Me.btnSave.AppearanceHovered.Options.UseForeColor = True
        Me.btnSave.Location = New System.Drawing.Point(366, 110)
        Me.btnSave.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Padding = New System.Windows.Forms.Padding(1, 0, 0, 1)
        Me.btnSave.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.btnSave.Size = New System.Drawing.Size(64, 28)
        Me.btnSave.TabIndex = 0
        Me.btnSave.Text = "Save"
        '
        'btnDiscard
        '
        Me.btnDiscard.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.btnDiscard.Appearance.ForeColor = System.Drawing.Color.White
        Me.btnDiscard.Appearance.Options.UseBackColor = True
        Me.btnDiscard.Appearance.Options.UseForeColor = True
        Me.btnDiscard.AppearanceHovered.ForeColor = System.Drawing.Color.Blue
        Me.btnDiscard.AppearanceHovered.Options.UseForeColor = True
        Me.btnDiscard.Location = New System.Drawing.Point(444, 110)
        Me.btnDiscard.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnDiscard.Name = "btnDiscard"
        Me.btnDiscard.Size = New System.Drawing.Size(71, 27)
        Me.btnDiscard.TabIndex = 7
        Me.btnDiscard.Text = "Discard"
        '
        'layoutControlGroupMain
        '
        Me.layoutControlGroupMain.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.layoutControlGroupMain.GroupBordersVisible = False
        Me.layoutControlGroupMain.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.layoutControlGroupInputs, Me.layoutControlGroupButtons, Me.EmptySpaceItem3})
        Me.layoutControlGroupMain.Name = "Root"
        Me.layoutControlGroupMain.Size = New System.Drawing.Size(527, 150)
        Me.layoutControlGroupMain.TextVisible = False
        '
        'layoutControlGroupInputs
        '
        Me.layoutControlGroupInputs.AppearanceGroup.BorderColor = System.Drawing.Color.Transparent
        Me.layoutControlGroupInputs.AppearanceGroup.Options.UseBorderColor = True
        Me.layoutControlGroupInputs.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.layoutControlItemQuantity, Me.layoutControlItemRackSelection})
        Me.layoutControlGroupInputs.Location = New System.Drawing.Point(0, 0)
        Me.layoutControlGroupInputs.Name = "layoutControlGroupInputs"
        Me.layoutControlGroupInputs.Size = New System.Drawing.Size(507, 76)
        Me.layoutControlGroupInputs.TextVisible = False
        '
        'layoutControlItemQuantity
        '
        Me.layoutControlItemQuantity.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Bold)
        Me.layoutControlItemQuantity.AppearanceItemCaption.Options.UseFont = True
        Me.layoutControlItemQuantity.Control = Me.comboBoxQuantity
        Me.layoutControlItemQuantity.Location = New System.Drawing.Point(0, 0)
        Me.layoutControlItemQuantity.Name = "LayoutControlItemQuantity"
        Me.layoutControlItemQuantity.Size = New System.Drawing.Size(483, 26)
        Me.layoutControlItemQuantity.Text = "Keyboard Number"
        Me.layoutControlItemQuantity.TextSize = New System.Drawing.Size(115, 16)
        '
        'layoutControlItemRackSelection
        '
        Me.layoutControlItemRackSelection.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Bold)
        Me.layoutControlItemRackSelection.AppearanceItemCaption.Options.UseFont = True
        Me.layoutControlItemRackSelection.Control = Me.comboBoxRackSelection
        Me.layoutControlItemRackSelection.Location = New System.Drawing.Point(0, 26)
        Me.layoutControlItemRackSelection.Name = "LayoutControlItemRackSelection"
        Me.layoutControlItemRackSelection.Size = New System.Drawing.Size(483, 26)
        Me.layoutControlItemRackSelection.Text = "Rack Selection"
        Me.layoutControlItemRackSelection.TextSize = New System.Drawing.Size(115, 16)
        '
        'layoutControlGroupButtons
        '
        Me.layoutControlGroupButtons.AppearanceGroup.BorderColor = System.Drawing.Color.Transparent
        Me.layoutControlGroupButtons.AppearanceGroup.Options.UseBorderColor = True
        Me.layoutControlGroupButtons.GroupBordersVisible = False
        Me.layoutControlGroupButtons.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.layoutControlItemSave, Me.layoutControlItemDiscard, Me.EmptySpaceItem2, Me.EmptySpaceItem1})
        Me.layoutControlGroupButtons.Location = New System.Drawing.Point(0, 98)
        Me.layoutControlGroupButtons.Name = "layoutControlGroupButtons"
        Me.layoutControlGroupButtons.Size = New System.Drawing.Size(507, 32)
        Me.layoutControlGroupButtons.TextVisible = False
        '
        'layoutControlItemSave
        '
        Me.layoutControlItemSave.Control = Me.btnSave
        Me.layoutControlItemSave.Location = New System.Drawing.Point(354, 0)
        Me.layoutControlItemSave.Name = "LayoutControlItemSave"
        Me.layoutControlItemSave.Size = New System.Drawing.Size(68, 32)
        Me.layoutControlItemSave.TextSize = New System.Drawing.Size(0, 0)
        Me.layoutControlItemSave.TextVisible = False
        '
        'layoutControlItemDiscard
        '
        Me.layoutControlItemDiscard.Control = Me.btnDiscard
        Me.layoutControlItemDiscard.Location = New System.Drawing.Point(432, 0)
        Me.layoutControlItemDiscard.Name = "LayoutControlItemDiscard"
        Me.layoutControlItemDiscard.Size = New System.Drawing.Size(75, 32)
        Me.layoutControlItemDiscard.Text = "s"
        Me.layoutControlItemDiscard.TextSize = New System.Drawing.Size(0, 0)
        Me.layoutControlItemDiscard.TextVisible = False
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(422, 0)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(10, 31)
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(0, 0)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(354, 31)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(0, 76)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(507, 23)
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'DuplicateKeyboardControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.layoutControl)
        Me.Name = "DuplicateKeyboardControl"
        Me.Size = New System.Drawing.Size(527, 150)
        CType(Me.layoutControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.layoutControl.ResumeLayout(False)
        CType(Me.comboBoxQuantity.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.comboBoxRackSelection.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutControlGroupMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutControlGroupInputs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutControlItemQuantity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutControlItemRackSelection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutControlGroupButtons, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutControlItemSave, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutControlItemDiscard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
End Class
