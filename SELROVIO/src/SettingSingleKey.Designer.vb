<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SettingSingleKey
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

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.ContactOutput = New ContactOutput()
        Me.SelectMessageAudio = New SelectMessageAudio()
        Me.Priority = New SELROVIO.Priority()
        Me.GeneralSettingInput = New SELROVIO.GeneralSettingInput()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.ContactOutput)
        Me.LayoutControl1.Controls.Add(Me.SelectMessageAudio)
        Me.LayoutControl1.Controls.Add(Me.Priority)
        Me.LayoutControl1.Controls.Add(Me.GeneralSettingInput)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(1400, 630)
        Me.LayoutControl1.TabIndex = 30
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1, Me.LayoutControlItem2, Me.LayoutControlItem3, Me.LayoutControlItem4})
        Me.Root.Name = "Root"
        Me.Root.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.Root.Size = New System.Drawing.Size(1400, 630)
        Me.Root.TextVisible = False
        '
        'ContactOutput
        '
        Me.ContactOutput.Address = 0
        Me.ContactOutput.Location = New System.Drawing.Point(2, 293)
        Me.ContactOutput.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ContactOutput.Mask = 0
        Me.ContactOutput.Name = "ContactOutput"
        Me.ContactOutput.Size = New System.Drawing.Size(1396, 72)
        Me.ContactOutput.TabIndex = 7
        '
        'SelectMessageAudio
        '
        Me.SelectMessageAudio.Location = New System.Drawing.Point(2, 193)
        Me.SelectMessageAudio.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.SelectMessageAudio.MaximumSize = New System.Drawing.Size(0, 90)
        Me.SelectMessageAudio.MinimumSize = New System.Drawing.Size(0, 90)
        Me.SelectMessageAudio.Name = "SelectMessageAudio"
        Me.SelectMessageAudio.Size = New System.Drawing.Size(1396, 90)
        Me.SelectMessageAudio.TabIndex = 6
        '
        'Priority
        '
        Me.Priority.Location = New System.Drawing.Point(2, 113)
        Me.Priority.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Priority.MaximumSize = New System.Drawing.Size(0, 60)
        Me.Priority.MinimumSize = New System.Drawing.Size(0, 50)
        Me.Priority.Name = "Priority"
        Me.Priority.Size = New System.Drawing.Size(1396, 60)
        Me.Priority.TabIndex = 5
        Me.Priority.Value = 1
        '
        'GeneralSettingInput
        '
        Me.GeneralSettingInput.Alarm = False
        Me.GeneralSettingInput.DefaultDestination = Nothing
        Me.GeneralSettingInput.DurationValue = -1
        Me.GeneralSettingInput.InputName = ""
        Me.GeneralSettingInput.IsRepeatEnabled = True
        Me.GeneralSettingInput.Location = New System.Drawing.Point(2, 2)
        Me.GeneralSettingInput.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GeneralSettingInput.MaximumSize = New System.Drawing.Size(0, 102)
        Me.GeneralSettingInput.MinimumSize = New System.Drawing.Size(0, 102)
        Me.GeneralSettingInput.Name = "GeneralSettingInput"
        Me.GeneralSettingInput.RepeatValue = -1
        Me.GeneralSettingInput.Size = New System.Drawing.Size(1396, 102)
        Me.GeneralSettingInput.TabIndex = 4
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.GeneralSettingInput
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.MaxSize = New System.Drawing.Size(0, 111)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(675, 111)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(1400, 111)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.Priority
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 111)
        Me.LayoutControlItem2.MaxSize = New System.Drawing.Size(0, 80)
        Me.LayoutControlItem2.MinSize = New System.Drawing.Size(7, 80)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(1400, 80)
        Me.LayoutControlItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.SelectMessageAudio
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 191)
        Me.LayoutControlItem3.MaxSize = New System.Drawing.Size(0, 100)
        Me.LayoutControlItem3.MinSize = New System.Drawing.Size(7, 100)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(1400, 100)
        Me.LayoutControlItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.ContactOutput
        Me.LayoutControlItem4.Location = New System.Drawing.Point(0, 291)
        Me.LayoutControlItem4.MaxSize = New System.Drawing.Size(0, 76)
        Me.LayoutControlItem4.MinSize = New System.Drawing.Size(610, 76)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(1400, 339)
        Me.LayoutControlItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextVisible = False
        '
        'SettingSingleKey
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "SettingSingleKey"
        Me.Size = New System.Drawing.Size(1400, 630)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Priority As Priority
    Friend WithEvents GeneralSettingInput As GeneralSettingInput
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ContactOutput As ContactOutput
    Friend WithEvents SelectMessageAudio As SelectMessageAudio
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
End Class
