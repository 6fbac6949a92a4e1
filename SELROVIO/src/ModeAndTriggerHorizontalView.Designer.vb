<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ModeAndTriggerHorizontalView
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
    'Non modificarla con l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.cmbTrigger = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cmbMode = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.layMode = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.cmbTrigger.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbMode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layMode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.AutoScroll = False
        Me.LayoutControl1.Controls.Add(Me.cmbTrigger)
        Me.LayoutControl1.Controls.Add(Me.cmbMode)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Nullable(Of System.Drawing.Rectangle)(New System.Drawing.Rectangle(822, 0, 650, 400))
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(620, 43)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'cmbTrigger
        '
        Me.cmbTrigger.Location = New System.Drawing.Point(583, 5)
        Me.cmbTrigger.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmbTrigger.Name = "cmbTrigger"
        Me.cmbTrigger.Properties.AllowMouseWheel = False
        Me.cmbTrigger.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbTrigger.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cmbTrigger.Size = New System.Drawing.Size(188, 28)
        Me.cmbTrigger.StyleController = Me.LayoutControl1
        Me.cmbTrigger.TabIndex = 5
        '
        'cmbMode
        '
        Me.cmbMode.Location = New System.Drawing.Point(195, 5)
        Me.cmbMode.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmbMode.Name = "cmbMode"
        Me.cmbMode.Properties.AllowMouseWheel = False
        Me.cmbMode.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbMode.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cmbMode.Size = New System.Drawing.Size(188, 28)
        Me.cmbMode.StyleController = Me.LayoutControl1
        Me.cmbMode.TabIndex = 4
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.layMode, Me.LayoutControlItem2})
        Me.Root.Name = "Root"
        Me.Root.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.Root.Size = New System.Drawing.Size(620, 43)
        Me.Root.TextVisible = False
        '
        'layMode
        '
        Me.layMode.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.75!, System.Drawing.FontStyle.Bold)
        Me.layMode.AppearanceItemCaption.Options.UseFont = True
        Me.layMode.Control = Me.cmbMode
        Me.layMode.Location = New System.Drawing.Point(0, 0)
        Me.layMode.MaxSize = New System.Drawing.Size(0, 26)
        Me.layMode.MinSize = New System.Drawing.Size(133, 26)
        Me.layMode.Name = "layMode"
        Me.layMode.Size = New System.Drawing.Size(310, 43)
        Me.layMode.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.layMode.Spacing = New DevExpress.XtraLayout.Utils.Padding(2, 2, 2, 2)
        Me.layMode.Text = "Mode   "
        Me.layMode.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.layMode.TextLocation = DevExpress.Utils.Locations.Left
        Me.layMode.TextSize = New System.Drawing.Size(95, 18)
        Me.layMode.TextToControlDistance = 57
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.75!, System.Drawing.FontStyle.Bold)
        Me.LayoutControlItem2.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem2.Control = Me.cmbTrigger
        Me.LayoutControlItem2.Location = New System.Drawing.Point(310, 0)
        Me.LayoutControlItem2.MaxSize = New System.Drawing.Size(0, 26)
        Me.LayoutControlItem2.MinSize = New System.Drawing.Size(133, 26)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(310, 43)
        Me.LayoutControlItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem2.Spacing = New DevExpress.XtraLayout.Utils.Padding(2, 2, 2, 2)
        Me.LayoutControlItem2.Text = "Trigger"
        Me.LayoutControlItem2.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.LayoutControlItem2.TextLocation = DevExpress.Utils.Locations.Left
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(65, 18)
        Me.LayoutControlItem2.TextToControlDistance = 57
        '
        'ModeAndTriggerHorizontalView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximumSize = New System.Drawing.Size(0, 43)
        Me.MinimumSize = New System.Drawing.Size(0, 43)
        Me.Name = "ModeAndTriggerHorizontalView"
        Me.Size = New System.Drawing.Size(620, 43)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.cmbTrigger.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbMode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layMode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents cmbTrigger As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cmbMode As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents layMode As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
End Class
