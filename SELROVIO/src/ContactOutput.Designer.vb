<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ContactOutput
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.lblAddress = New DevExpress.XtraEditors.LabelControl()
        Me.lblMask = New DevExpress.XtraEditors.LabelControl()
        Me.ccbOutputContact = New DevExpress.XtraEditors.CheckedComboBoxEdit()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.layOutputContact = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.layAddress = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.ccbOutputContact.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layOutputContact, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.lblAddress)
        Me.LayoutControl1.Controls.Add(Me.lblMask)
        Me.LayoutControl1.Controls.Add(Me.ccbOutputContact)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(684, 0, 650, 400)
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(472, 31)
        Me.LayoutControl1.TabIndex = 1
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'lblAddress
        '
        Me.lblAddress.Appearance.BackColor = System.Drawing.SystemColors.Menu
        Me.lblAddress.Appearance.Options.UseBackColor = True
        Me.lblAddress.Location = New System.Drawing.Point(442, 2)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(28, 16)
        Me.lblAddress.StyleController = Me.LayoutControl1
        Me.lblAddress.TabIndex = 5
        Me.lblAddress.Text = "0"
        '
        'lblMask
        '
        Me.lblMask.Appearance.BackColor = System.Drawing.SystemColors.Menu
        Me.lblMask.Appearance.Options.UseBackColor = True
        Me.lblMask.Location = New System.Drawing.Point(411, 2)
        Me.lblMask.Name = "lblMask"
        Me.lblMask.Size = New System.Drawing.Size(27, 16)
        Me.lblMask.StyleController = Me.LayoutControl1
        Me.lblMask.TabIndex = 4
        Me.lblMask.Text = "0"
        '
        'ccbOutputContact
        '
        Me.ccbOutputContact.EditValue = ""
        Me.ccbOutputContact.Location = New System.Drawing.Point(161, 2)
        Me.ccbOutputContact.Name = "ccbOutputContact"
        Me.ccbOutputContact.Properties.AllowMouseWheel = False
        Me.ccbOutputContact.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.75!)
        Me.ccbOutputContact.Properties.Appearance.Options.UseFont = True
        Me.ccbOutputContact.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ccbOutputContact.Size = New System.Drawing.Size(246, 24)
        Me.ccbOutputContact.StyleController = Me.LayoutControl1
        Me.ccbOutputContact.TabIndex = 0
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.layOutputContact, Me.LayoutControlItem2, Me.layAddress})
        Me.Root.Name = "Root"
        Me.Root.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.Root.Size = New System.Drawing.Size(472, 31)
        Me.Root.TextVisible = False
        '
        'layOutputContact
        '
        Me.layOutputContact.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.75!, System.Drawing.FontStyle.Bold)
        Me.layOutputContact.AppearanceItemCaption.Options.UseFont = True
        Me.layOutputContact.Control = Me.ccbOutputContact
        Me.layOutputContact.Location = New System.Drawing.Point(0, 0)
        Me.layOutputContact.MaxSize = New System.Drawing.Size(0, 28)
        Me.layOutputContact.MinSize = New System.Drawing.Size(1, 1)
        Me.layOutputContact.Name = "layOutputContact"
        Me.layOutputContact.Size = New System.Drawing.Size(409, 31)
        Me.layOutputContact.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.layOutputContact.Text = "Output contact"
        Me.layOutputContact.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.layOutputContact.TextSize = New System.Drawing.Size(135, 17)
        Me.layOutputContact.TextToControlDistance = 24
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.75!, System.Drawing.FontStyle.Bold)
        Me.LayoutControlItem2.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem2.Control = Me.lblMask
        Me.LayoutControlItem2.Location = New System.Drawing.Point(409, 0)
        Me.LayoutControlItem2.MaxSize = New System.Drawing.Size(0, 20)
        Me.LayoutControlItem2.MinSize = New System.Drawing.Size(11, 1)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.OptionsTableLayoutItem.ColumnIndex = 1
        Me.LayoutControlItem2.Size = New System.Drawing.Size(31, 31)
        Me.LayoutControlItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem2.Text = "Mask "
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        Me.LayoutControlItem2.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'layAddress
        '
        Me.layAddress.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.75!, System.Drawing.FontStyle.Bold)
        Me.layAddress.AppearanceItemCaption.Options.UseFont = True
        Me.layAddress.Control = Me.lblAddress
        Me.layAddress.Location = New System.Drawing.Point(440, 0)
        Me.layAddress.MaxSize = New System.Drawing.Size(0, 20)
        Me.layAddress.MinSize = New System.Drawing.Size(11, 1)
        Me.layAddress.Name = "layAddress"
        Me.layAddress.OptionsTableLayoutItem.ColumnIndex = 2
        Me.layAddress.Size = New System.Drawing.Size(32, 31)
        Me.layAddress.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.layAddress.Text = "Address"
        Me.layAddress.TextSize = New System.Drawing.Size(0, 0)
        Me.layAddress.TextVisible = False
        Me.layAddress.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'ContactOutput
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Name = "ContactOutput"
        Me.Size = New System.Drawing.Size(472, 31)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.ccbOutputContact.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layOutputContact, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layAddress, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ccbOutputContact As DevExpress.XtraEditors.CheckedComboBoxEdit
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents lblAddress As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblMask As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents layOutputContact As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents layAddress As DevExpress.XtraLayout.LayoutControlItem
End Class
