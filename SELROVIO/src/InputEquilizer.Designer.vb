<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InputEquilizer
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
        Dim ColumnDefinition1 As DevExpress.XtraLayout.ColumnDefinition = New DevExpress.XtraLayout.ColumnDefinition()
        Dim RowDefinition1 As DevExpress.XtraLayout.RowDefinition = New DevExpress.XtraLayout.RowDefinition()
        Dim RowDefinition2 As DevExpress.XtraLayout.RowDefinition = New DevExpress.XtraLayout.RowDefinition()
        Dim RowDefinition3 As DevExpress.XtraLayout.RowDefinition = New DevExpress.XtraLayout.RowDefinition()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.EqualizerAux1 = New SELROVIO.EqualizerComboBox()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EqualizerAux2 = New SELROVIO.EqualizerComboBox()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EqualizerKbd = New SELROVIO.EqualizerComboBox()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.EqualizerKbd)
        Me.LayoutControl1.Controls.Add(Me.EqualizerAux2)
        Me.LayoutControl1.Controls.Add(Me.EqualizerAux1)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.LayoutControl1.MinimumSize = New System.Drawing.Size(0, 37)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(818, 0, 650, 400)
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(727, 302)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[False]
        Me.Root.ExpandButtonVisible = True
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem4, Me.LayoutControlItem1, Me.LayoutControlItem2})
        Me.Root.LayoutMode = DevExpress.XtraLayout.Utils.LayoutMode.Table
        Me.Root.Name = "Root"
        ColumnDefinition1.SizeType = System.Windows.Forms.SizeType.Percent
        ColumnDefinition1.Width = 100.0R
        Me.Root.OptionsTableLayoutGroup.ColumnDefinitions.AddRange(New DevExpress.XtraLayout.ColumnDefinition() {ColumnDefinition1})
        RowDefinition1.Height = 33.0R
        RowDefinition1.SizeType = System.Windows.Forms.SizeType.Percent
        RowDefinition2.Height = 33.0R
        RowDefinition2.SizeType = System.Windows.Forms.SizeType.Percent
        RowDefinition3.Height = 33.0R
        RowDefinition3.SizeType = System.Windows.Forms.SizeType.Percent
        Me.Root.OptionsTableLayoutGroup.RowDefinitions.AddRange(New DevExpress.XtraLayout.RowDefinition() {RowDefinition1, RowDefinition2, RowDefinition3})
        Me.Root.OptionsTableLayoutGroup.ShrinkEmptyAutoSizeDefinition = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.Root.Size = New System.Drawing.Size(727, 302)
        Me.Root.Text = "Input Equalizer"
        '
        'EqualizerAux1
        '
        Me.EqualizerAux1.Bass = 0
        Me.EqualizerAux1.Location = New System.Drawing.Point(3, 29)
        Me.EqualizerAux1.MaximumSize = New System.Drawing.Size(0, 33)
        Me.EqualizerAux1.Mid = 0
        Me.EqualizerAux1.Name = "EqualizerAux1"
        Me.EqualizerAux1.Size = New System.Drawing.Size(721, 33)
        Me.EqualizerAux1.TabIndex = 7
        Me.EqualizerAux1.Treble = 0
        Me.EqualizerAux1.Volume = 0
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.EqualizerAux1
        Me.LayoutControlItem4.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(725, 91)
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextVisible = False
        '
        'EqualizerAux2
        '
        Me.EqualizerAux2.Bass = 0
        Me.EqualizerAux2.Location = New System.Drawing.Point(3, 120)
        Me.EqualizerAux2.MaximumSize = New System.Drawing.Size(0, 33)
        Me.EqualizerAux2.Mid = 0
        Me.EqualizerAux2.Name = "EqualizerAux2"
        Me.EqualizerAux2.Size = New System.Drawing.Size(721, 33)
        Me.EqualizerAux2.TabIndex = 8
        Me.EqualizerAux2.Treble = 0
        Me.EqualizerAux2.Volume = 0
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.EqualizerAux2
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 91)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.OptionsTableLayoutItem.RowIndex = 1
        Me.LayoutControlItem1.Size = New System.Drawing.Size(725, 91)
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
        '
        'EqualizerKbd
        '
        Me.EqualizerKbd.Bass = 0
        Me.EqualizerKbd.Location = New System.Drawing.Point(3, 211)
        Me.EqualizerKbd.MaximumSize = New System.Drawing.Size(0, 33)
        Me.EqualizerKbd.Mid = 0
        Me.EqualizerKbd.Name = "EqualizerKbd"
        Me.EqualizerKbd.Size = New System.Drawing.Size(721, 33)
        Me.EqualizerKbd.TabIndex = 9
        Me.EqualizerKbd.Treble = 0
        Me.EqualizerKbd.Volume = 0
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.EqualizerKbd
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 182)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.OptionsTableLayoutItem.RowIndex = 2
        Me.LayoutControlItem2.Size = New System.Drawing.Size(725, 92)
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'InputEquilizer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "InputEquilizer"
        Me.Size = New System.Drawing.Size(727, 302)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents EqualizerAux1 As SELROVIO.EqualizerComboBox
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EqualizerAux2 As SELROVIO.EqualizerComboBox
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EqualizerKbd As SELROVIO.EqualizerComboBox
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
End Class
