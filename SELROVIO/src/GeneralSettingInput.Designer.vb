<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class GeneralSettingInput
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.cmbDuration = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cmbRepeat = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.ckAlarmMessage = New DevExpress.XtraEditors.CheckEdit()
        Me.cmbDefaultDestination = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.txtName = New DevExpress.XtraEditors.TextEdit()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.layRepeat = New DevExpress.XtraLayout.LayoutControlItem()
        Me.layDuration = New DevExpress.XtraLayout.LayoutControlItem()
        Me.layDefaultDestination = New DevExpress.XtraLayout.LayoutControlItem()
        Me.layName = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.cmbDuration.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbRepeat.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckAlarmMessage.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbDefaultDestination.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layRepeat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layDuration, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layDefaultDestination, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.AutoScroll = False
        Me.LayoutControl1.Controls.Add(Me.cmbDuration)
        Me.LayoutControl1.Controls.Add(Me.cmbRepeat)
        Me.LayoutControl1.Controls.Add(Me.ckAlarmMessage)
        Me.LayoutControl1.Controls.Add(Me.cmbDefaultDestination)
        Me.LayoutControl1.Controls.Add(Me.txtName)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.HiddenItems.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem6})
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(600, 123)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'cmbDuration
        '
        Me.cmbDuration.Location = New System.Drawing.Point(400, 54)
        Me.cmbDuration.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmbDuration.Name = "cmbDuration"
        Me.cmbDuration.Properties.AllowMouseWheel = False
        Me.cmbDuration.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbDuration.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cmbDuration.Size = New System.Drawing.Size(198, 22)
        Me.cmbDuration.StyleController = Me.LayoutControl1
        Me.cmbDuration.TabIndex = 8
        '
        'cmbRepeat
        '
        Me.cmbRepeat.Location = New System.Drawing.Point(100, 54)
        Me.cmbRepeat.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmbRepeat.Name = "cmbRepeat"
        Me.cmbRepeat.Properties.AllowMouseWheel = False
        Me.cmbRepeat.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbRepeat.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cmbRepeat.Size = New System.Drawing.Size(198, 22)
        Me.cmbRepeat.StyleController = Me.LayoutControl1
        Me.cmbRepeat.TabIndex = 7
        '
        'ckAlarmMessage
        '
        Me.ckAlarmMessage.Location = New System.Drawing.Point(2, 80)
        Me.ckAlarmMessage.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ckAlarmMessage.Name = "ckAlarmMessage"
        Me.ckAlarmMessage.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.75!, System.Drawing.FontStyle.Bold)
        Me.ckAlarmMessage.Properties.Appearance.Options.UseFont = True
        Me.ckAlarmMessage.Properties.Caption = "Alarm message"
        Me.ckAlarmMessage.Properties.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgToggle1
        Me.ckAlarmMessage.Properties.CheckBoxOptions.SvgColorChecked = System.Drawing.Color.Red
        Me.ckAlarmMessage.Properties.CheckBoxOptions.SvgColorUnchecked = System.Drawing.Color.Gray
        Me.ckAlarmMessage.Size = New System.Drawing.Size(596, 26)
        Me.ckAlarmMessage.StyleController = Me.LayoutControl1
        Me.ckAlarmMessage.TabIndex = 6
        '
        'cmbDefaultDestination
        '
        Me.cmbDefaultDestination.Location = New System.Drawing.Point(100, 2)
        Me.cmbDefaultDestination.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmbDefaultDestination.Name = "cmbDefaultDestination"
        Me.cmbDefaultDestination.Properties.AllowMouseWheel = False
        Me.cmbDefaultDestination.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbDefaultDestination.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cmbDefaultDestination.Size = New System.Drawing.Size(498, 22)
        Me.cmbDefaultDestination.StyleController = Me.LayoutControl1
        Me.cmbDefaultDestination.TabIndex = 5
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(100, 28)
        Me.txtName.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtName.Name = "txtName"
        Me.txtName.Properties.MaxLength = 10
        Me.txtName.Size = New System.Drawing.Size(498, 22)
        Me.txtName.StyleController = Me.LayoutControl1
        Me.txtName.TabIndex = 4
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(58, 23)
        '
        'Root
        '
        Me.Root.AllowHide = False
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.layRepeat, Me.layDuration, Me.layDefaultDestination, Me.layName, Me.LayoutControlItem3})
        Me.Root.Name = "Root"
        Me.Root.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.Root.Size = New System.Drawing.Size(600, 123)
        Me.Root.TextVisible = False
        '
        'layRepeat
        '
        Me.layRepeat.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.75!, System.Drawing.FontStyle.Bold)
        Me.layRepeat.AppearanceItemCaption.Options.UseFont = True
        Me.layRepeat.Control = Me.cmbRepeat
        Me.layRepeat.Location = New System.Drawing.Point(0, 52)
        Me.layRepeat.MaxSize = New System.Drawing.Size(0, 26)
        Me.layRepeat.MinSize = New System.Drawing.Size(1, 26)
        Me.layRepeat.Name = "layRepeat"
        Me.layRepeat.Size = New System.Drawing.Size(300, 26)
        Me.layRepeat.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.layRepeat.Text = "Repeat"
        Me.layRepeat.TextSize = New System.Drawing.Size(86, 18)
        '
        'layDuration
        '
        Me.layDuration.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.75!, System.Drawing.FontStyle.Bold)
        Me.layDuration.AppearanceItemCaption.Options.UseFont = True
        Me.layDuration.Control = Me.cmbDuration
        Me.layDuration.Location = New System.Drawing.Point(300, 52)
        Me.layDuration.MaxSize = New System.Drawing.Size(0, 26)
        Me.layDuration.MinSize = New System.Drawing.Size(1, 26)
        Me.layDuration.Name = "layDuration"
        Me.layDuration.Size = New System.Drawing.Size(300, 26)
        Me.layDuration.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.layDuration.Text = "Duration"
        Me.layDuration.TextSize = New System.Drawing.Size(86, 18)
        '
        'layDefaultDestination
        '
        Me.layDefaultDestination.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.75!, System.Drawing.FontStyle.Bold)
        Me.layDefaultDestination.AppearanceItemCaption.Options.UseFont = True
        Me.layDefaultDestination.Control = Me.cmbDefaultDestination
        Me.layDefaultDestination.Location = New System.Drawing.Point(0, 0)
        Me.layDefaultDestination.MaxSize = New System.Drawing.Size(0, 26)
        Me.layDefaultDestination.MinSize = New System.Drawing.Size(1, 26)
        Me.layDefaultDestination.Name = "layDefaultDestination"
        Me.layDefaultDestination.Size = New System.Drawing.Size(600, 26)
        Me.layDefaultDestination.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.layDefaultDestination.Text = "Destination"
        Me.layDefaultDestination.TextSize = New System.Drawing.Size(86, 18)
        '
        'layName
        '
        Me.layName.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.75!, System.Drawing.FontStyle.Bold)
        Me.layName.AppearanceItemCaption.Options.UseFont = True
        Me.layName.Control = Me.txtName
        Me.layName.Location = New System.Drawing.Point(0, 26)
        Me.layName.MaxSize = New System.Drawing.Size(0, 26)
        Me.layName.MinSize = New System.Drawing.Size(1, 26)
        Me.layName.Name = "layName"
        Me.layName.Size = New System.Drawing.Size(600, 26)
        Me.layName.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.layName.Text = "Name"
        Me.layName.TextSize = New System.Drawing.Size(86, 18)
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.ckAlarmMessage
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 78)
        Me.LayoutControlItem3.MaxSize = New System.Drawing.Size(0, 26)
        Me.LayoutControlItem3.MinSize = New System.Drawing.Size(1, 26)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(600, 45)
        Me.LayoutControlItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextVisible = False
        '
        'GeneralSettingInput
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.MaximumSize = New System.Drawing.Size(480, 98)
        Me.MinimumSize = New System.Drawing.Size(0, 60)
        Me.Name = "GeneralSettingInput"
        Me.Size = New System.Drawing.Size(480, 98)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.cmbDuration.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbRepeat.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckAlarmMessage.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbDefaultDestination.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layRepeat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layDuration, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layDefaultDestination, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents txtName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents layName As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents cmbDefaultDestination As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents layDefaultDestination As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ckAlarmMessage As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents cmbRepeat As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents layRepeat As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents cmbDuration As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents layDuration As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
End Class
