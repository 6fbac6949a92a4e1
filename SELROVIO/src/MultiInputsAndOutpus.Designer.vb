<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MultiInputsAndOutpus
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MultiInputsAndOutpus))
        Dim ColumnDefinition1 As DevExpress.XtraLayout.ColumnDefinition = New DevExpress.XtraLayout.ColumnDefinition()
        Dim ColumnDefinition2 As DevExpress.XtraLayout.ColumnDefinition = New DevExpress.XtraLayout.ColumnDefinition()
        Dim RowDefinition1 As DevExpress.XtraLayout.RowDefinition = New DevExpress.XtraLayout.RowDefinition()
        Dim RowDefinition2 As DevExpress.XtraLayout.RowDefinition = New DevExpress.XtraLayout.RowDefinition()
        Dim RowDefinition3 As DevExpress.XtraLayout.RowDefinition = New DevExpress.XtraLayout.RowDefinition()
        Dim RowDefinition4 As DevExpress.XtraLayout.RowDefinition = New DevExpress.XtraLayout.RowDefinition()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.MIUPicture = New System.Windows.Forms.PictureBox()
        Me.cklOutput = New DevExpress.XtraEditors.CheckedListBoxControl()
        Me.ZacInfo = New SELROVIO.ZacInfo()
        Me.AddNote = New DevExpress.XtraEditors.PictureEdit()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlGroupInputs = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.MIUPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cklOutput, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AddNote.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroupInputs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.AutoSize = True
        Me.LayoutControl1.Controls.Add(Me.MIUPicture)
        Me.LayoutControl1.Controls.Add(Me.cklOutput)
        Me.LayoutControl1.Controls.Add(Me.ZacInfo)
        Me.LayoutControl1.Controls.Add(Me.AddNote)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Nullable(Of System.Drawing.Rectangle)(New System.Drawing.Rectangle(945, 0, 975, 600))
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(1107, 229)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'MIUPicture
        '
        Me.MIUPicture.Location = New System.Drawing.Point(24, 24)
        Me.MIUPicture.Name = "MIUPicture"
        Me.MIUPicture.Size = New System.Drawing.Size(100, 40)
        Me.MIUPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.MIUPicture.TabIndex = 6
        Me.MIUPicture.TabStop = False
        '
        'cklOutput
        '
        Me.cklOutput.Appearance.BackColor = System.Drawing.SystemColors.Menu
        Me.cklOutput.Appearance.Options.UseBackColor = True
        Me.cklOutput.CheckOnClick = False
        Me.cklOutput.Items.AddRange(New DevExpress.XtraEditors.Controls.CheckedListBoxItem() {New DevExpress.XtraEditors.Controls.CheckedListBoxItem("1", "Output 1"), New DevExpress.XtraEditors.Controls.CheckedListBoxItem("2", "Output 2"), New DevExpress.XtraEditors.Controls.CheckedListBoxItem("4", "Output 3"), New DevExpress.XtraEditors.Controls.CheckedListBoxItem("8", "Output 4")})
        Me.cklOutput.Location = New System.Drawing.Point(247, 31)
        Me.cklOutput.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cklOutput.MultiColumn = True
        Me.cklOutput.Name = "cklOutput"
        Me.cklOutput.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.cklOutput.Size = New System.Drawing.Size(807, 33)
        Me.cklOutput.StyleController = Me.LayoutControl1
        Me.cklOutput.TabIndex = 5
        '
        'ZacInfo
        '
        Me.ZacInfo.BusId = "BusId"
        Me.ZacInfo.Description = " "
        Me.ZacInfo.Link = ""
        Me.ZacInfo.Location = New System.Drawing.Point(128, 24)
        Me.ZacInfo.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.ZacInfo.MaximumSize = New System.Drawing.Size(0, 41)
        Me.ZacInfo.Name = "ZacInfo"
        Me.ZacInfo.Size = New System.Drawing.Size(926, 3)
        Me.ZacInfo.TabIndex = 4
        '
        'AddNote
        '
        Me.AddNote.EditValue = resources.GetObject("AddNote.EditValue")
        Me.AddNote.Location = New System.Drawing.Point(1058, 24)
        Me.AddNote.Name = "AddNote"
        Me.AddNote.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.AddNote.Properties.Appearance.Options.UseBackColor = True
        Me.AddNote.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.AddNote.Properties.PictureAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.AddNote.Properties.ShowCameraMenuItem = DevExpress.XtraEditors.Controls.CameraMenuItemVisibility.Auto
        Me.AddNote.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
        Me.AddNote.Size = New System.Drawing.Size(25, 40)
        Me.AddNote.StyleController = Me.LayoutControl1
        Me.AddNote.TabIndex = 7
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlGroupInputs, Me.EmptySpaceItem1, Me.LayoutControlGroup1})
        Me.Root.Name = "Root"
        Me.Root.Size = New System.Drawing.Size(1107, 229)
        Me.Root.TextVisible = False
        '
        'LayoutControlGroupInputs
        '
        Me.LayoutControlGroupInputs.ExpandButtonVisible = True
        Me.LayoutControlGroupInputs.GroupStyle = DevExpress.Utils.GroupStyle.Light
        Me.LayoutControlGroupInputs.LayoutMode = DevExpress.XtraLayout.Utils.LayoutMode.Table
        Me.LayoutControlGroupInputs.Location = New System.Drawing.Point(0, 68)
        Me.LayoutControlGroupInputs.Name = "LayoutControlGroupInputs"
        ColumnDefinition1.SizeType = System.Windows.Forms.SizeType.Percent
        ColumnDefinition1.Width = 100.0R
        ColumnDefinition2.SizeType = System.Windows.Forms.SizeType.Percent
        ColumnDefinition2.Width = 100.0R
        Me.LayoutControlGroupInputs.OptionsTableLayoutGroup.ColumnDefinitions.AddRange(New DevExpress.XtraLayout.ColumnDefinition() {ColumnDefinition1, ColumnDefinition2})
        RowDefinition1.Height = 20.0R
        RowDefinition1.SizeType = System.Windows.Forms.SizeType.AutoSize
        RowDefinition2.Height = 20.0R
        RowDefinition2.SizeType = System.Windows.Forms.SizeType.AutoSize
        RowDefinition3.Height = 20.0R
        RowDefinition3.SizeType = System.Windows.Forms.SizeType.AutoSize
        RowDefinition4.Height = 20.0R
        RowDefinition4.SizeType = System.Windows.Forms.SizeType.AutoSize
        Me.LayoutControlGroupInputs.OptionsTableLayoutGroup.RowDefinitions.AddRange(New DevExpress.XtraLayout.RowDefinition() {RowDefinition1, RowDefinition2, RowDefinition3, RowDefinition4})
        Me.LayoutControlGroupInputs.Size = New System.Drawing.Size(1087, 131)
        Me.LayoutControlGroupInputs.Text = "Inputs settings"
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(0, 199)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(1087, 10)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1, Me.LayoutControlItem2, Me.LayoutControlItem3, Me.LayoutControlItem4})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(1087, 68)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.ZacInfo
        Me.LayoutControlItem1.Location = New System.Drawing.Point(104, 0)
        Me.LayoutControlItem1.MaxSize = New System.Drawing.Size(0, 7)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(33, 7)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(930, 7)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LayoutControlItem2.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem2.Control = Me.cklOutput
        Me.LayoutControlItem2.Location = New System.Drawing.Point(104, 7)
        Me.LayoutControlItem2.MaxSize = New System.Drawing.Size(0, 37)
        Me.LayoutControlItem2.MinSize = New System.Drawing.Size(129, 37)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(930, 37)
        Me.LayoutControlItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem2.Text = "Enable Outputs"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(107, 17)
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.MIUPicture
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(104, 44)
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.AddNote
        Me.LayoutControlItem4.Location = New System.Drawing.Point(1034, 0)
        Me.LayoutControlItem4.MinSize = New System.Drawing.Size(24, 24)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(29, 44)
        Me.LayoutControlItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextVisible = False
        '
        'MultiInputsAndOutpus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.LayoutControl1)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "MultiInputsAndOutpus"
        Me.Size = New System.Drawing.Size(1107, 741)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.MIUPicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cklOutput, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AddNote.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroupInputs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlGroupInputs As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents cklOutput As DevExpress.XtraEditors.CheckedListBoxControl
    Friend WithEvents ZacInfo As SELROVIO.ZacInfo
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents MIUPicture As PictureBox
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents AddNote As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
End Class
