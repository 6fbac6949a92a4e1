<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportControl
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
        Me.RichEditControl = New DevExpress.XtraRichEdit.RichEditControl()
        Me.ReportControlLayoutControl1ConvertedLayout = New DevExpress.XtraLayout.LayoutControl()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.RichEditControlitem = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.ReportControlLayoutControl1ConvertedLayout, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ReportControlLayoutControl1ConvertedLayout.SuspendLayout()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RichEditControlitem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RichEditControl
        '
        Me.RichEditControl.ActiveViewType = DevExpress.XtraRichEdit.RichEditViewType.Draft
        Me.RichEditControl.LayoutUnit = DevExpress.XtraRichEdit.DocumentLayoutUnit.Pixel
        Me.RichEditControl.Location = New System.Drawing.Point(12, 12)
        Me.RichEditControl.Name = "RichEditControl"
        Me.RichEditControl.Options.Behavior.Printing = DevExpress.XtraRichEdit.DocumentCapability.Enabled
        Me.RichEditControl.Options.Behavior.Save = DevExpress.XtraRichEdit.DocumentCapability.Enabled
        Me.RichEditControl.Options.Behavior.ShowPopupMenu = DevExpress.XtraRichEdit.DocumentCapability.Disabled
        Me.RichEditControl.Options.HorizontalRuler.Visibility = DevExpress.XtraRichEdit.RichEditRulerVisibility.Hidden
        Me.RichEditControl.Options.Printing.EnablePageBackgroundOnPrint = True
        Me.RichEditControl.Options.Printing.PrintPageBackground = True
        Me.RichEditControl.Options.VerticalRuler.Visibility = DevExpress.XtraRichEdit.RichEditRulerVisibility.Hidden
        Me.RichEditControl.ReadOnly = True
        Me.RichEditControl.Size = New System.Drawing.Size(603, 614)
        Me.RichEditControl.TabIndex = 0
        '
        'ReportControlLayoutControl1ConvertedLayout
        '
        Me.ReportControlLayoutControl1ConvertedLayout.Controls.Add(Me.RichEditControl)
        Me.ReportControlLayoutControl1ConvertedLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportControlLayoutControl1ConvertedLayout.Location = New System.Drawing.Point(0, 0)
        Me.ReportControlLayoutControl1ConvertedLayout.Name = "ReportControlLayoutControl1ConvertedLayout"
        Me.ReportControlLayoutControl1ConvertedLayout.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(2569, 348, 650, 400)
        Me.ReportControlLayoutControl1ConvertedLayout.Root = Me.LayoutControlGroup1
        Me.ReportControlLayoutControl1ConvertedLayout.Size = New System.Drawing.Size(627, 638)
        Me.ReportControlLayoutControl1ConvertedLayout.TabIndex = 2
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.RichEditControlitem})
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(627, 638)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'RichEditControlitem
        '
        Me.RichEditControlitem.Control = Me.RichEditControl
        Me.RichEditControlitem.Location = New System.Drawing.Point(0, 0)
        Me.RichEditControlitem.Name = "RichEditControlitem"
        Me.RichEditControlitem.Size = New System.Drawing.Size(607, 618)
        Me.RichEditControlitem.TextSize = New System.Drawing.Size(0, 0)
        Me.RichEditControlitem.TextVisible = False
        '
        'ReportControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ReportControlLayoutControl1ConvertedLayout)
        Me.Name = "ReportControl"
        Me.Size = New System.Drawing.Size(627, 638)
        CType(Me.ReportControlLayoutControl1ConvertedLayout, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ReportControlLayoutControl1ConvertedLayout.ResumeLayout(False)
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RichEditControlitem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RichEditControl As DevExpress.XtraRichEdit.RichEditControl
    Friend WithEvents ReportControlLayoutControl1ConvertedLayout As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents RichEditControlitem As DevExpress.XtraLayout.LayoutControlItem

End Class
