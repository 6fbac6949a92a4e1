<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ZacInfo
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.lbLink = New DevExpress.XtraEditors.LabelControl()
        Me.txtZac = New DevExpress.XtraEditors.TextEdit()
        Me.lbBusId = New DevExpress.XtraEditors.LabelControl()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.layLink = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.txtZac.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layLink, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.lbLink)
        Me.LayoutControl1.Controls.Add(Me.txtZac)
        Me.LayoutControl1.Controls.Add(Me.lbBusId)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(0, 39)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'lbLink
        '
        Me.lbLink.Appearance.BackColor = System.Drawing.Color.White
        Me.lbLink.Appearance.Options.UseBackColor = True
        Me.lbLink.Location = New System.Drawing.Point(552, 2)
        Me.lbLink.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lbLink.Name = "lbLink"
        Me.lbLink.Size = New System.Drawing.Size(0, 17)
        Me.lbLink.StyleController = Me.LayoutControl1
        Me.lbLink.TabIndex = 42
        '
        'txtZac
        '
        Me.txtZac.EditValue = " "
        Me.txtZac.Location = New System.Drawing.Point(136, 2)
        Me.txtZac.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtZac.Name = "txtZac"
        Me.txtZac.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.txtZac.Properties.Appearance.Options.UseBackColor = True
        Me.txtZac.Properties.MaxLength = 10
        Me.txtZac.Size = New System.Drawing.Size(62, 22)
        Me.txtZac.StyleController = Me.LayoutControl1
        Me.txtZac.TabIndex = 5
        '
        'lbBusId
        '
        Me.lbBusId.Appearance.BackColor = System.Drawing.Color.White
        Me.lbBusId.Appearance.Options.UseBackColor = True
        Me.lbBusId.Location = New System.Drawing.Point(346, 2)
        Me.lbBusId.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lbBusId.Name = "lbBusId"
        Me.lbBusId.Size = New System.Drawing.Size(58, 23)
        Me.lbBusId.StyleController = Me.LayoutControl1
        Me.lbBusId.TabIndex = 4
        Me.lbBusId.Text = "BusId"
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1, Me.LayoutControlItem2, Me.layLink})
        Me.Root.Name = "Root"
        Me.Root.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.Root.Size = New System.Drawing.Size(564, 27)
        Me.Root.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.75!, System.Drawing.FontStyle.Bold)
        Me.LayoutControlItem1.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem1.Control = Me.lbBusId
        Me.LayoutControlItem1.Location = New System.Drawing.Point(210, 0)
        Me.LayoutControlItem1.MaxSize = New System.Drawing.Size(206, 27)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(206, 27)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 12, 2, 2)
        Me.LayoutControlItem1.Size = New System.Drawing.Size(206, 27)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.Text = "Phisical address"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(122, 18)
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.75!, System.Drawing.FontStyle.Bold)
        Me.LayoutControlItem2.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem2.Control = Me.txtZac
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 12, 2, 2)
        Me.LayoutControlItem2.Size = New System.Drawing.Size(210, 27)
        Me.LayoutControlItem2.Text = "Name"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(122, 18)
        '
        'layLink
        '
        Me.layLink.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.layLink.AppearanceItemCaption.Options.UseFont = True
        Me.layLink.Control = Me.lbLink
        Me.layLink.Location = New System.Drawing.Point(416, 0)
        Me.layLink.Name = "layLink"
        Me.layLink.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 12, 2, 2)
        Me.layLink.Size = New System.Drawing.Size(148, 27)
        Me.layLink.Text = "Link to"
        Me.layLink.TextSize = New System.Drawing.Size(122, 17)
        Me.layLink.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'ZacInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximumSize = New System.Drawing.Size(0, 41)
        Me.Name = "ZacInfo"
        Me.Size = New System.Drawing.Size(0, 39)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.txtZac.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layLink, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents txtZac As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lbBusId As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lbLink As DevExpress.XtraEditors.LabelControl
    Friend WithEvents layLink As DevExpress.XtraLayout.LayoutControlItem
End Class
