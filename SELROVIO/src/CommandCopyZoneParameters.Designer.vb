<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class CommandCopyZoneParameters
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

    Private PictureBoxCopyIcon As PictureBox
    Private LabelSource As Label
    Private LabelDestination As Label

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form.
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.LabelSource = New System.Windows.Forms.Label()
        Me.LabelDestination = New System.Windows.Forms.Label()
        Me.PanelDestination = New System.Windows.Forms.Panel()
        Me.LayoutControlDestination = New DevExpress.XtraLayout.LayoutControl()
        Me.lstDestinationZone = New DevExpress.XtraEditors.CheckedListBoxControl()
        Me.cmbDestinationRack = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LayoutControlGroupDestination = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutItemDestinationRack = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.PanelSource = New System.Windows.Forms.Panel()
        Me.LayoutControlSource = New DevExpress.XtraLayout.LayoutControl()
        Me.lstSourceZone = New DevExpress.XtraEditors.CheckedListBoxControl()
        Me.cmbSourceRack = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LayoutControlGroupSource = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutItemSourceRack = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.PanelDestination.SuspendLayout()
        CType(Me.LayoutControlDestination, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControlDestination.SuspendLayout()
        CType(Me.lstDestinationZone, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbDestinationRack.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroupDestination, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutItemDestinationRack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.PanelSource.SuspendLayout()
        CType(Me.LayoutControlSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControlSource.SuspendLayout()
        CType(Me.lstSourceZone, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbSourceRack.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroupSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutItemSourceRack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelSource
        '
        Me.LabelSource.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSource.BackColor = System.Drawing.Color.Silver
        Me.LabelSource.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSource.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelSource.ForeColor = System.Drawing.Color.Black
        Me.LabelSource.Location = New System.Drawing.Point(3, 3)
        Me.LabelSource.Name = "LabelSource"
        Me.LabelSource.Size = New System.Drawing.Size(472, 27)
        Me.LabelSource.TabIndex = 0
        Me.LabelSource.Text = "Source Zone Parameters"
        '
        'LabelDestination
        '
        Me.LabelDestination.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDestination.BackColor = System.Drawing.Color.Silver
        Me.LabelDestination.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelDestination.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelDestination.ForeColor = System.Drawing.Color.Black
        Me.LabelDestination.Location = New System.Drawing.Point(493, 3)
        Me.LabelDestination.Name = "LabelDestination"
        Me.LabelDestination.Size = New System.Drawing.Size(482, 27)
        Me.LabelDestination.TabIndex = 1
        Me.LabelDestination.Text = "Destination Zone Parameters"
        '
        'PanelDestination
        '
        Me.PanelDestination.Controls.Add(Me.LayoutControlDestination)
        Me.PanelDestination.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelDestination.Location = New System.Drawing.Point(492, 3)
        Me.PanelDestination.Name = "PanelDestination"
        Me.PanelDestination.Size = New System.Drawing.Size(483, 522)
        Me.PanelDestination.TabIndex = 1
        '
        'LayoutControlDestination
        '
        Me.LayoutControlDestination.Controls.Add(Me.lstDestinationZone)
        Me.LayoutControlDestination.Controls.Add(Me.cmbDestinationRack)
        Me.LayoutControlDestination.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControlDestination.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlDestination.Name = "LayoutControlDestination"
        Me.LayoutControlDestination.Root = Me.LayoutControlGroupDestination
        Me.LayoutControlDestination.Size = New System.Drawing.Size(483, 522)
        Me.LayoutControlDestination.TabIndex = 1
        '
        'lstDestinationZone
        '
        Me.lstDestinationZone.Appearance.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstDestinationZone.Appearance.Options.UseFont = True
        Me.lstDestinationZone.Location = New System.Drawing.Point(12, 74)
        Me.lstDestinationZone.Name = "lstDestinationZone"
        Me.lstDestinationZone.Size = New System.Drawing.Size(459, 436)
        Me.lstDestinationZone.StyleController = Me.LayoutControlDestination
        Me.lstDestinationZone.TabIndex = 4
        '
        'cmbDestinationRack
        '
        Me.cmbDestinationRack.Location = New System.Drawing.Point(12, 38)
        Me.cmbDestinationRack.Name = "cmbDestinationRack"
        Me.cmbDestinationRack.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.cmbDestinationRack.Properties.Appearance.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDestinationRack.Properties.Appearance.Options.UseBackColor = True
        Me.cmbDestinationRack.Properties.Appearance.Options.UseFont = True
        Me.cmbDestinationRack.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.cmbDestinationRack.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbDestinationRack.Properties.NullText = "Select a rack"
        Me.cmbDestinationRack.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cmbDestinationRack.Size = New System.Drawing.Size(459, 32)
        Me.cmbDestinationRack.StyleController = Me.LayoutControlDestination
        Me.cmbDestinationRack.TabIndex = 2
        '
        'LayoutControlGroupDestination
        '
        Me.LayoutControlGroupDestination.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroupDestination.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutItemDestinationRack, Me.LayoutControlItem1})
        Me.LayoutControlGroupDestination.Name = "Root"
        Me.LayoutControlGroupDestination.Size = New System.Drawing.Size(483, 522)
        Me.LayoutControlGroupDestination.Text = "Destination:"
        '
        'LayoutItemDestinationRack
        '
        Me.LayoutItemDestinationRack.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.LayoutItemDestinationRack.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutItemDestinationRack.Control = Me.cmbDestinationRack
        Me.LayoutItemDestinationRack.Location = New System.Drawing.Point(0, 0)
        Me.LayoutItemDestinationRack.Name = "LayoutItemDestinationRack"
        Me.LayoutItemDestinationRack.Size = New System.Drawing.Size(463, 36)
        Me.LayoutItemDestinationRack.Text = "Select destination rack"
        Me.LayoutItemDestinationRack.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutItemDestinationRack.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.lstDestinationZone
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 36)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(463, 440)
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.PanelSource, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.PanelDestination, 1, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(978, 528)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'PanelSource
        '
        Me.PanelSource.Controls.Add(Me.LayoutControlSource)
        Me.PanelSource.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelSource.Location = New System.Drawing.Point(3, 3)
        Me.PanelSource.Name = "PanelSource"
        Me.PanelSource.Size = New System.Drawing.Size(483, 522)
        Me.PanelSource.TabIndex = 0
        '
        'LayoutControlSource
        '
        Me.LayoutControlSource.Controls.Add(Me.lstSourceZone)
        Me.LayoutControlSource.Controls.Add(Me.cmbSourceRack)
        Me.LayoutControlSource.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControlSource.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlSource.Name = "LayoutControlSource"
        Me.LayoutControlSource.Root = Me.LayoutControlGroupSource
        Me.LayoutControlSource.Size = New System.Drawing.Size(483, 522)
        Me.LayoutControlSource.TabIndex = 1
        '
        'lstSourceZone
        '
        Me.lstSourceZone.Appearance.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstSourceZone.Appearance.Options.UseFont = True
        Me.lstSourceZone.Location = New System.Drawing.Point(12, 74)
        Me.lstSourceZone.Name = "lstSourceZone"
        Me.lstSourceZone.Size = New System.Drawing.Size(459, 436)
        Me.lstSourceZone.StyleController = Me.LayoutControlSource
        Me.lstSourceZone.TabIndex = 4
        '
        'cmbSourceRack
        '
        Me.cmbSourceRack.Location = New System.Drawing.Point(12, 38)
        Me.cmbSourceRack.Name = "cmbSourceRack"
        Me.cmbSourceRack.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.cmbSourceRack.Properties.Appearance.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSourceRack.Properties.Appearance.Options.UseBackColor = True
        Me.cmbSourceRack.Properties.Appearance.Options.UseFont = True
        Me.cmbSourceRack.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.cmbSourceRack.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbSourceRack.Properties.NullText = "Select a rack"
        Me.cmbSourceRack.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cmbSourceRack.Size = New System.Drawing.Size(459, 32)
        Me.cmbSourceRack.StyleController = Me.LayoutControlSource
        Me.cmbSourceRack.TabIndex = 1
        '
        'LayoutControlGroupSource
        '
        Me.LayoutControlGroupSource.CustomizationFormText = "Copy zone parameters "
        Me.LayoutControlGroupSource.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroupSource.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutItemSourceRack, Me.LayoutControlItem2})
        Me.LayoutControlGroupSource.Name = "Root"
        Me.LayoutControlGroupSource.Size = New System.Drawing.Size(483, 522)
        Me.LayoutControlGroupSource.Text = "Source :"
        '
        'LayoutItemSourceRack
        '
        Me.LayoutItemSourceRack.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.LayoutItemSourceRack.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutItemSourceRack.Control = Me.cmbSourceRack
        Me.LayoutItemSourceRack.Location = New System.Drawing.Point(0, 0)
        Me.LayoutItemSourceRack.Name = "LayoutItemSourceRack"
        Me.LayoutItemSourceRack.Size = New System.Drawing.Size(463, 36)
        Me.LayoutItemSourceRack.Text = "Select source rack"
        Me.LayoutItemSourceRack.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutItemSourceRack.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.lstSourceZone
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 36)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(463, 440)
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'CommandCopyZoneParameters
        '
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "CommandCopyZoneParameters"
        Me.Size = New System.Drawing.Size(978, 528)
        Me.PanelDestination.ResumeLayout(False)
        CType(Me.LayoutControlDestination, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControlDestination.ResumeLayout(False)
        CType(Me.lstDestinationZone, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbDestinationRack.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroupDestination, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutItemDestinationRack, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.PanelSource.ResumeLayout(False)
        CType(Me.LayoutControlSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControlSource.ResumeLayout(False)
        CType(Me.lstSourceZone, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbSourceRack.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroupSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutItemSourceRack, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents PanelDestination As Panel
    Private WithEvents LayoutControlDestination As DevExpress.XtraLayout.LayoutControl
    Private WithEvents cmbDestinationRack As DevExpress.XtraEditors.ComboBoxEdit
    Private WithEvents LayoutControlGroupDestination As DevExpress.XtraLayout.LayoutControlGroup
    Private WithEvents LayoutItemDestinationRack As DevExpress.XtraLayout.LayoutControlItem
    Private WithEvents TableLayoutPanel1 As TableLayoutPanel
    Private WithEvents PanelSource As Panel
    Private WithEvents LayoutControlSource As DevExpress.XtraLayout.LayoutControl
    Private WithEvents cmbSourceRack As DevExpress.XtraEditors.ComboBoxEdit
    Private WithEvents LayoutControlGroupSource As DevExpress.XtraLayout.LayoutControlGroup
    Private WithEvents LayoutItemSourceRack As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lstSourceZone As DevExpress.XtraEditors.CheckedListBoxControl
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lstDestinationZone As DevExpress.XtraEditors.CheckedListBoxControl
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
End Class
