<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VolumeComboBox
    Inherits DevExpress.XtraEditors.XtraUserControl

    'Control reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.VolumeComboBoxEdit = New DevExpress.XtraEditors.ComboBoxEdit()
        CType(Me.VolumeComboBoxEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'VolumeComboBoxEdit
        '
        Me.VolumeComboBoxEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VolumeComboBoxEdit.Location = New System.Drawing.Point(0, 0)
        Me.VolumeComboBoxEdit.Margin = New System.Windows.Forms.Padding(0)
        Me.VolumeComboBoxEdit.MaximumSize = New System.Drawing.Size(0, 25)
        Me.VolumeComboBoxEdit.MinimumSize = New System.Drawing.Size(35, 25)
        Me.VolumeComboBoxEdit.Name = "VolumeComboBoxEdit"
        Me.VolumeComboBoxEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.VolumeComboBoxEdit.Properties.Items.AddRange(New Object() {"4", "2", "0", "-1", "-2", "-3", "-4", "-5", "-6", "-7", "-8", "-16", "-24", "MUTE"})
        Me.VolumeComboBoxEdit.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.VolumeComboBoxEdit.Size = New System.Drawing.Size(35, 25)
        Me.VolumeComboBoxEdit.TabIndex = 0
        Me.VolumeComboBoxEdit.ToolTip = "Volume"
        '
        'VolumeComboBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.VolumeComboBoxEdit)
        Me.MaximumSize = New System.Drawing.Size(0, 25)
        Me.MinimumSize = New System.Drawing.Size(35, 25)
        Me.Name = "VolumeComboBox"
        Me.Size = New System.Drawing.Size(35, 25)
        CType(Me.VolumeComboBoxEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents VolumeComboBoxEdit As DevExpress.XtraEditors.ComboBoxEdit

End Class
