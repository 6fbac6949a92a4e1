<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class HardwareSetup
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
    'Non modificarla con l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.LayoutControl = New DevExpress.XtraLayout.LayoutControl()
        Me.txtFail = New DevExpress.XtraEditors.TextEdit()
        Me.txtDeltaFail = New DevExpress.XtraEditors.TextEdit()
        Me.txtNumberError = New DevExpress.XtraEditors.TextEdit()
        Me.txtVoltage = New DevExpress.XtraEditors.TextEdit()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.LayoutControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl.SuspendLayout()
        CType(Me.txtFail.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDeltaFail.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNumberError.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVoltage.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl
        '
        Me.LayoutControl.Controls.Add(Me.txtFail)
        Me.LayoutControl.Controls.Add(Me.txtDeltaFail)
        Me.LayoutControl.Controls.Add(Me.txtNumberError)
        Me.LayoutControl.Controls.Add(Me.txtVoltage)
        Me.LayoutControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl.Name = "LayoutControl"
        Me.LayoutControl.Root = Me.LayoutControlGroup1
        Me.LayoutControl.Size = New System.Drawing.Size(894, 37)
        Me.LayoutControl.TabIndex = 1
        Me.LayoutControl.Text = "LayoutControl2"
        '
        'txtFail
        '
        Me.txtFail.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtFail.Location = New System.Drawing.Point(133, 3)
        Me.txtFail.MaximumSize = New System.Drawing.Size(140, 0)
        Me.txtFail.Name = "txtFail"
        Me.txtFail.Properties.AllowMouseWheel = False
        Me.txtFail.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.txtFail.Properties.Appearance.Options.UseBackColor = True
        Me.txtFail.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txtFail.Properties.MaskSettings.Set("MaskManagerType", GetType(DevExpress.Data.Mask.RegExpMaskManager))
        Me.txtFail.Properties.MaskSettings.Set("MaskManagerSignature", "isOptimistic=False")
        Me.txtFail.Properties.MaskSettings.Set("mask", "100|[1-9][0-9]|[0-9]")
        Me.txtFail.Properties.MaxLength = 3
        Me.txtFail.Size = New System.Drawing.Size(78, 22)
        Me.txtFail.StyleController = Me.LayoutControl
        Me.txtFail.TabIndex = 5
        '
        'txtDeltaFail
        '
        Me.txtDeltaFail.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtDeltaFail.Location = New System.Drawing.Point(356, 3)
        Me.txtDeltaFail.MaximumSize = New System.Drawing.Size(140, 0)
        Me.txtDeltaFail.Name = "txtDeltaFail"
        Me.txtDeltaFail.Properties.AllowMouseWheel = False
        Me.txtDeltaFail.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.txtDeltaFail.Properties.Appearance.Options.UseBackColor = True
        Me.txtDeltaFail.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txtDeltaFail.Properties.MaskSettings.Set("MaskManagerType", GetType(DevExpress.Data.Mask.RegExpMaskManager))
        Me.txtDeltaFail.Properties.MaskSettings.Set("MaskManagerSignature", "isOptimistic=False")
        Me.txtDeltaFail.Properties.MaskSettings.Set("mask", "100|[1-9][0-9]|[0-9]")
        Me.txtDeltaFail.Properties.MaxLength = 3
        Me.txtDeltaFail.Size = New System.Drawing.Size(79, 22)
        Me.txtDeltaFail.StyleController = Me.LayoutControl
        Me.txtDeltaFail.TabIndex = 5
        '
        'txtNumberError
        '
        Me.txtNumberError.Location = New System.Drawing.Point(580, 3)
        Me.txtNumberError.MaximumSize = New System.Drawing.Size(140, 0)
        Me.txtNumberError.Name = "txtNumberError"
        Me.txtNumberError.Properties.AllowMouseWheel = False
        Me.txtNumberError.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.txtNumberError.Properties.Appearance.Options.UseBackColor = True
        Me.txtNumberError.Properties.BeepOnError = False
        Me.txtNumberError.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txtNumberError.Properties.MaskSettings.Set("MaskManagerType", GetType(DevExpress.Data.Mask.RegExpMaskManager))
        Me.txtNumberError.Properties.MaskSettings.Set("MaskManagerSignature", "isOptimistic=False")
        Me.txtNumberError.Properties.MaskSettings.Set("mask", "60|[1-5][0-9]|[0-9]")
        Me.txtNumberError.Properties.MaxLength = 2
        Me.txtNumberError.Size = New System.Drawing.Size(78, 22)
        Me.txtNumberError.StyleController = Me.LayoutControl
        Me.txtNumberError.TabIndex = 6
        '
        'txtVoltage
        '
        Me.txtVoltage.Location = New System.Drawing.Point(803, 3)
        Me.txtVoltage.MaximumSize = New System.Drawing.Size(140, 0)
        Me.txtVoltage.Name = "txtVoltage"
        Me.txtVoltage.Properties.AllowMouseWheel = False
        Me.txtVoltage.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.txtVoltage.Properties.Appearance.Options.UseBackColor = True
        Me.txtVoltage.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txtVoltage.Properties.MaskSettings.Set("MaskManagerType", GetType(DevExpress.Data.Mask.RegExpMaskManager))
        Me.txtVoltage.Properties.MaskSettings.Set("MaskManagerSignature", "isOptimistic=False")
        Me.txtVoltage.Properties.MaskSettings.Set("mask", "100|[1-9][0-9]|[0-9]")
        Me.txtVoltage.Properties.MaxLength = 3
        Me.txtVoltage.Size = New System.Drawing.Size(79, 22)
        Me.txtVoltage.StyleController = Me.LayoutControl
        Me.txtVoltage.TabIndex = 7
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[False]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1, Me.LayoutControlItem2, Me.LayoutControlItem3, Me.LayoutControlItem4})
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(894, 37)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.txtFail
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 12, 3, 3)
        Me.LayoutControlItem1.Size = New System.Drawing.Size(223, 37)
        Me.LayoutControlItem1.Text = "Ampli delta fail (%)"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(119, 16)
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.txtDeltaFail
        Me.LayoutControlItem2.ControlAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.LayoutControlItem2.CustomizationFormText = "Line delta fail (%)"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(223, 0)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.OptionsTableLayoutItem.ColumnIndex = 1
        Me.LayoutControlItem2.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 12, 3, 3)
        Me.LayoutControlItem2.Size = New System.Drawing.Size(224, 37)
        Me.LayoutControlItem2.Text = "Line delta fail (%)"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(119, 16)
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.txtNumberError
        Me.LayoutControlItem3.ControlAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.LayoutControlItem3.CustomizationFormText = "Errori consecutivi"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(447, 0)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.OptionsTableLayoutItem.ColumnIndex = 2
        Me.LayoutControlItem3.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 12, 3, 3)
        Me.LayoutControlItem3.Size = New System.Drawing.Size(223, 37)
        Me.LayoutControlItem3.Text = "Errori consecutivi"
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(119, 16)
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.txtVoltage
        Me.LayoutControlItem4.ControlAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.LayoutControlItem4.CustomizationFormText = "Tensione di linea (V)"
        Me.LayoutControlItem4.Location = New System.Drawing.Point(670, 0)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.OptionsTableLayoutItem.ColumnIndex = 3
        Me.LayoutControlItem4.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 12, 3, 3)
        Me.LayoutControlItem4.Size = New System.Drawing.Size(224, 37)
        Me.LayoutControlItem4.Text = "Tensione di linea (V)"
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(119, 16)
        '
        'HardwareSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl)
        Me.Name = "HardwareSetup"
        Me.Size = New System.Drawing.Size(894, 37)
        CType(Me.LayoutControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl.ResumeLayout(False)
        CType(Me.txtFail.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDeltaFail.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNumberError.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVoltage.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LayoutControl As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents txtFail As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txtDeltaFail As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txtNumberError As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txtVoltage As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
End Class
