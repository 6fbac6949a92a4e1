Imports DevExpress.XtraEditors

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MZV2Command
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
        Me.ComboBox_Rack = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.customControl = New DevExpress.XtraEditors.XtraUserControl()
        Me.ComboBox_Volume = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.ComboBox_Zone = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.ProgressBar_Copy = New DevExpress.XtraEditors.ProgressBarControl()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.laySelectedZone = New DevExpress.XtraLayout.LayoutControlItem()
        Me.laySelecetedVolume = New DevExpress.XtraLayout.LayoutControlItem()
        Me.layCustomControl = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.laySelectRack = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.ComboBox_Rack.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboBox_Volume.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboBox_Zone.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProgressBar_Copy.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.laySelectedZone, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.laySelecetedVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layCustomControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.laySelectRack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.ComboBox_Rack)
        Me.LayoutControl1.Controls.Add(Me.customControl)
        Me.LayoutControl1.Controls.Add(Me.ComboBox_Volume)
        Me.LayoutControl1.Controls.Add(Me.ComboBox_Zone)
        Me.LayoutControl1.Controls.Add(Me.ProgressBar_Copy)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(2796, 0, 650, 400)
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(1021, 383)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'ComboBox_Rack
        '
        Me.ComboBox_Rack.Location = New System.Drawing.Point(734, 116)
        Me.ComboBox_Rack.Name = "ComboBox_Rack"
        Me.ComboBox_Rack.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox_Rack.Properties.Appearance.Options.UseFont = True
        Me.ComboBox_Rack.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ComboBox_Rack.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.ComboBox_Rack.Size = New System.Drawing.Size(193, 22)
        Me.ComboBox_Rack.StyleController = Me.LayoutControl1
        Me.ComboBox_Rack.TabIndex = 9
        '
        'customControl
        '
        Me.customControl.Location = New System.Drawing.Point(84, 214)
        Me.customControl.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.customControl.Name = "customControl"
        Me.customControl.Size = New System.Drawing.Size(843, 62)
        Me.customControl.TabIndex = 6
        '
        'ComboBox_Volume
        '
        Me.ComboBox_Volume.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBox_Volume.EditValue = ""
        Me.ComboBox_Volume.Location = New System.Drawing.Point(734, 182)
        Me.ComboBox_Volume.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ComboBox_Volume.Name = "ComboBox_Volume"
        Me.ComboBox_Volume.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ComboBox_Volume.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.ComboBox_Volume.Size = New System.Drawing.Size(193, 22)
        Me.ComboBox_Volume.StyleController = Me.LayoutControl1
        Me.ComboBox_Volume.TabIndex = 5
        '
        'ComboBox_Zone
        '
        Me.ComboBox_Zone.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.ComboBox_Zone.Location = New System.Drawing.Point(734, 146)
        Me.ComboBox_Zone.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ComboBox_Zone.Name = "ComboBox_Zone"
        Me.ComboBox_Zone.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ComboBox_Zone.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.ComboBox_Zone.Size = New System.Drawing.Size(193, 22)
        Me.ComboBox_Zone.StyleController = Me.LayoutControl1
        Me.ComboBox_Zone.TabIndex = 4
        '
        'ProgressBar_Copy
        '
        Me.ProgressBar_Copy.Location = New System.Drawing.Point(84, 280)
        Me.ProgressBar_Copy.Name = "ProgressBar_Copy"
        Me.ProgressBar_Copy.Size = New System.Drawing.Size(843, 13)
        Me.ProgressBar_Copy.StyleController = Me.LayoutControl1
        Me.ProgressBar_Copy.TabIndex = 8
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.laySelectedZone, Me.laySelecetedVolume, Me.layCustomControl, Me.LayoutControlItem2, Me.EmptySpaceItem1, Me.laySelectRack, Me.EmptySpaceItem2})
        Me.Root.Name = "Root"
        Me.Root.Padding = New DevExpress.XtraLayout.Utils.Padding(23, 23, 25, 25)
        Me.Root.Size = New System.Drawing.Size(1021, 383)
        Me.Root.Spacing = New DevExpress.XtraLayout.Utils.Padding(58, 58, 62, 62)
        Me.Root.Text = "Create MZV2 command"
        '
        'laySelectedZone
        '
        Me.laySelectedZone.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.laySelectedZone.AppearanceItemCaption.Options.UseFont = True
        Me.laySelectedZone.Control = Me.ComboBox_Zone
        Me.laySelectedZone.Location = New System.Drawing.Point(0, 30)
        Me.laySelectedZone.MaxSize = New System.Drawing.Size(1000, 36)
        Me.laySelectedZone.MinSize = New System.Drawing.Size(778, 30)
        Me.laySelectedZone.Name = "laySelectedZone"
        Me.laySelectedZone.Size = New System.Drawing.Size(847, 36)
        Me.laySelectedZone.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.laySelectedZone.Text = "Selected Zone"
        Me.laySelectedZone.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.laySelectedZone.TextSize = New System.Drawing.Size(150, 25)
        Me.laySelectedZone.TextToControlDistance = 500
        '
        'laySelecetedVolume
        '
        Me.laySelecetedVolume.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.laySelecetedVolume.AppearanceItemCaption.Options.UseFont = True
        Me.laySelecetedVolume.Control = Me.ComboBox_Volume
        Me.laySelecetedVolume.Location = New System.Drawing.Point(0, 66)
        Me.laySelecetedVolume.MaxSize = New System.Drawing.Size(1000, 36)
        Me.laySelecetedVolume.MinSize = New System.Drawing.Size(778, 30)
        Me.laySelecetedVolume.Name = "laySelecetedVolume"
        Me.laySelecetedVolume.Size = New System.Drawing.Size(847, 32)
        Me.laySelecetedVolume.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.laySelecetedVolume.Text = "Selected Volume"
        Me.laySelecetedVolume.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.laySelecetedVolume.TextLocation = DevExpress.Utils.Locations.Left
        Me.laySelecetedVolume.TextSize = New System.Drawing.Size(150, 25)
        Me.laySelecetedVolume.TextToControlDistance = 500
        '
        'layCustomControl
        '
        Me.layCustomControl.Control = Me.customControl
        Me.layCustomControl.Location = New System.Drawing.Point(0, 98)
        Me.layCustomControl.Name = "LayoutControlItem2"
        Me.layCustomControl.Size = New System.Drawing.Size(847, 66)
        Me.layCustomControl.TextSize = New System.Drawing.Size(0, 0)
        Me.layCustomControl.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.ProgressBar_Copy
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 164)
        Me.LayoutControlItem2.Name = "item0"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(847, 17)
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(847, 36)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(10, 145)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'laySelectRack
        '
        Me.laySelectRack.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.laySelectRack.AppearanceItemCaption.Options.UseFont = True
        Me.laySelectRack.Control = Me.ComboBox_Rack
        Me.laySelectRack.Location = New System.Drawing.Point(0, 0)
        Me.laySelectRack.MaxSize = New System.Drawing.Size(1000, 36)
        Me.laySelectRack.MinSize = New System.Drawing.Size(778, 30)
        Me.laySelectRack.Name = "laySelectRack"
        Me.laySelectRack.Size = New System.Drawing.Size(847, 30)
        Me.laySelectRack.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.laySelectRack.Text = "Selected Rack"
        Me.laySelectRack.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.laySelectRack.TextSize = New System.Drawing.Size(150, 25)
        Me.laySelectRack.TextToControlDistance = 500
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(847, 0)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(10, 36)
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'MZV2Command
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "MZV2Command"
        Me.Size = New System.Drawing.Size(1021, 383)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.ComboBox_Rack.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboBox_Volume.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboBox_Zone.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProgressBar_Copy.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.laySelectedZone, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.laySelecetedVolume, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layCustomControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.laySelectRack, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#Disable Warning IDE0044 ' Add readonly modifier
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
#Enable Warning IDE0044 ' Add readonly modifier
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents ComboBox_Zone As ComboBoxEdit
    Friend WithEvents laySelectedZone As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ComboBox_Volume As ComboBoxEdit
    Friend WithEvents laySelecetedVolume As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents customControl As DevExpress.XtraEditors.XtraUserControl
    Friend WithEvents layCustomControl As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ProgressBar_Copy As DevExpress.XtraEditors.ProgressBarControl
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents ComboBox_Rack As ComboBoxEdit
    Friend WithEvents laySelectRack As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
End Class
