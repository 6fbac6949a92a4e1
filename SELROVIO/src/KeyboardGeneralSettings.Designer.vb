<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KeyboardGeneralSettings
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(KeyboardGeneralSettings))
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.keyboardPicture = New System.Windows.Forms.PictureBox()
        Me.SeparatorControl3 = New DevExpress.XtraEditors.SeparatorControl()
        Me.SeparatorControl1 = New DevExpress.XtraEditors.SeparatorControl()
        Me.SeparatorControl2 = New DevExpress.XtraEditors.SeparatorControl()
        Me.MIC_CHECK = New DevExpress.XtraEditors.CheckEdit()
        Me.KBD_NAME = New DevExpress.XtraEditors.TextEdit()
        Me.KBD_BUS_ID = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.NoteAdd = New DevExpress.XtraEditors.PictureEdit()
        Me.PrintPhonebook = New DevExpress.XtraEditors.PictureEdit()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.micCheck = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem10 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem11 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.keyboardPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SeparatorControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SeparatorControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SeparatorControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MIC_CHECK.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KBD_NAME.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KBD_BUS_ID.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NoteAdd.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PrintPhonebook.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.micCheck, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.keyboardPicture)
        Me.LayoutControl1.Controls.Add(Me.SeparatorControl3)
        Me.LayoutControl1.Controls.Add(Me.SeparatorControl1)
        Me.LayoutControl1.Controls.Add(Me.SeparatorControl2)
        Me.LayoutControl1.Controls.Add(Me.MIC_CHECK)
        Me.LayoutControl1.Controls.Add(Me.KBD_NAME)
        Me.LayoutControl1.Controls.Add(Me.KBD_BUS_ID)
        Me.LayoutControl1.Controls.Add(Me.NoteAdd)
        Me.LayoutControl1.Controls.Add(Me.PrintPhonebook)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Nullable(Of System.Drawing.Rectangle)(New System.Drawing.Rectangle(692, 174, 957, 674))
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(1108, 149)
        Me.LayoutControl1.TabIndex = 33
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'keyboardPicture
        '
        Me.keyboardPicture.Location = New System.Drawing.Point(2, 2)
        Me.keyboardPicture.Name = "keyboardPicture"
        Me.keyboardPicture.Size = New System.Drawing.Size(102, 145)
        Me.keyboardPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.keyboardPicture.TabIndex = 39
        Me.keyboardPicture.TabStop = False
        '
        'SeparatorControl3
        '
        Me.SeparatorControl3.LineAlignment = DevExpress.XtraEditors.Alignment.Far
        Me.SeparatorControl3.LineColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.SeparatorControl3.LineThickness = 2
        Me.SeparatorControl3.Location = New System.Drawing.Point(108, 128)
        Me.SeparatorControl3.MaximumSize = New System.Drawing.Size(0, 13)
        Me.SeparatorControl3.Name = "SeparatorControl3"
        Me.SeparatorControl3.Padding = New System.Windows.Forms.Padding(0)
        Me.SeparatorControl3.Size = New System.Drawing.Size(998, 13)
        Me.SeparatorControl3.TabIndex = 36
        '
        'SeparatorControl1
        '
        Me.SeparatorControl1.LineAlignment = DevExpress.XtraEditors.Alignment.Far
        Me.SeparatorControl1.LineColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.SeparatorControl1.LineThickness = 2
        Me.SeparatorControl1.Location = New System.Drawing.Point(108, 79)
        Me.SeparatorControl1.MaximumSize = New System.Drawing.Size(0, 13)
        Me.SeparatorControl1.Name = "SeparatorControl1"
        Me.SeparatorControl1.Padding = New System.Windows.Forms.Padding(0)
        Me.SeparatorControl1.Size = New System.Drawing.Size(998, 13)
        Me.SeparatorControl1.TabIndex = 35
        '
        'SeparatorControl2
        '
        Me.SeparatorControl2.LineAlignment = DevExpress.XtraEditors.Alignment.Far
        Me.SeparatorControl2.LineColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.SeparatorControl2.LineThickness = 2
        Me.SeparatorControl2.Location = New System.Drawing.Point(108, 32)
        Me.SeparatorControl2.MaximumSize = New System.Drawing.Size(0, 13)
        Me.SeparatorControl2.Name = "SeparatorControl2"
        Me.SeparatorControl2.Padding = New System.Windows.Forms.Padding(0)
        Me.SeparatorControl2.Size = New System.Drawing.Size(998, 13)
        Me.SeparatorControl2.TabIndex = 34
        '
        'MIC_CHECK
        '
        Me.MIC_CHECK.Location = New System.Drawing.Point(325, 98)
        Me.MIC_CHECK.Name = "MIC_CHECK"
        Me.MIC_CHECK.Properties.Caption = ""
        Me.MIC_CHECK.Properties.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgToggleSwitch
        Me.MIC_CHECK.Properties.CheckBoxOptions.SvgColorChecked = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(112, Byte), Integer))
        Me.MIC_CHECK.Properties.CheckBoxOptions.SvgColorUnchecked = System.Drawing.Color.Gray
        Me.MIC_CHECK.Size = New System.Drawing.Size(781, 26)
        Me.MIC_CHECK.StyleController = Me.LayoutControl1
        Me.MIC_CHECK.TabIndex = 18
        '
        'KBD_NAME
        '
        Me.KBD_NAME.Location = New System.Drawing.Point(316, 3)
        Me.KBD_NAME.Name = "KBD_NAME"
        Me.KBD_NAME.Properties.MaxLength = 10
        Me.KBD_NAME.Size = New System.Drawing.Size(719, 22)
        Me.KBD_NAME.StyleController = Me.LayoutControl1
        Me.KBD_NAME.TabIndex = 37
        '
        'KBD_BUS_ID
        '
        Me.KBD_BUS_ID.Location = New System.Drawing.Point(316, 51)
        Me.KBD_BUS_ID.Name = "KBD_BUS_ID"
        Me.KBD_BUS_ID.Properties.AllowMouseWheel = False
        Me.KBD_BUS_ID.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.KBD_BUS_ID.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.KBD_BUS_ID.Size = New System.Drawing.Size(261, 22)
        Me.KBD_BUS_ID.StyleController = Me.LayoutControl1
        Me.KBD_BUS_ID.TabIndex = 38
        '
        'NoteAdd
        '
        Me.NoteAdd.EditValue = resources.GetObject("NoteAdd.EditValue")
        Me.NoteAdd.Location = New System.Drawing.Point(1078, 2)
        Me.NoteAdd.Name = "NoteAdd"
        Me.NoteAdd.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.NoteAdd.Properties.Appearance.Options.UseBackColor = True
        Me.NoteAdd.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.NoteAdd.Properties.PictureAlignment = System.Drawing.ContentAlignment.TopRight
        Me.NoteAdd.Properties.ShowCameraMenuItem = DevExpress.XtraEditors.Controls.CameraMenuItemVisibility.Auto
        Me.NoteAdd.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
        Me.NoteAdd.Size = New System.Drawing.Size(28, 26)
        Me.NoteAdd.StyleController = Me.LayoutControl1
        Me.NoteAdd.TabIndex = 40
        Me.NoteAdd.ToolTip = "Add note"
        '
        'PrintPhonebook
        '
        Me.PrintPhonebook.EditValue = resources.GetObject("PrintPhonebook.EditValue")
        Me.PrintPhonebook.Location = New System.Drawing.Point(1049, 2)
        Me.PrintPhonebook.Name = "PrintPhonebook"
        Me.PrintPhonebook.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PrintPhonebook.Properties.Appearance.Options.UseBackColor = True
        Me.PrintPhonebook.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PrintPhonebook.Properties.ShowCameraMenuItem = DevExpress.XtraEditors.Controls.CameraMenuItemVisibility.Auto
        Me.PrintPhonebook.Size = New System.Drawing.Size(25, 26)
        Me.PrintPhonebook.StyleController = Me.LayoutControl1
        Me.PrintPhonebook.TabIndex = 41
        Me.PrintPhonebook.ToolTip = "Print phonebook"
        Me.PrintPhonebook.Visible = False
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.micCheck, Me.LayoutControlItem5, Me.LayoutControlItem10, Me.EmptySpaceItem2, Me.LayoutControlItem11, Me.LayoutControlItem3, Me.LayoutControlItem2, Me.LayoutControlItem4, Me.LayoutControlGroup1})
        Me.Root.Name = "Root"
        Me.Root.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.Root.Size = New System.Drawing.Size(1108, 149)
        Me.Root.TextVisible = False
        '
        'micCheck
        '
        Me.micCheck.Control = Me.MIC_CHECK
        Me.micCheck.Location = New System.Drawing.Point(106, 96)
        Me.micCheck.Name = "micCheck"
        Me.micCheck.Size = New System.Drawing.Size(1002, 30)
        Me.micCheck.Text = "Integrity control"
        Me.micCheck.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.micCheck.TextSize = New System.Drawing.Size(117, 24)
        Me.micCheck.TextToControlDistance = 100
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.SeparatorControl2
        Me.LayoutControlItem5.Location = New System.Drawing.Point(106, 30)
        Me.LayoutControlItem5.MaxSize = New System.Drawing.Size(0, 19)
        Me.LayoutControlItem5.MinSize = New System.Drawing.Size(28, 19)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(1002, 19)
        Me.LayoutControlItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextVisible = False
        '
        'LayoutControlItem10
        '
        Me.LayoutControlItem10.Control = Me.SeparatorControl1
        Me.LayoutControlItem10.Location = New System.Drawing.Point(106, 77)
        Me.LayoutControlItem10.MaxSize = New System.Drawing.Size(0, 19)
        Me.LayoutControlItem10.MinSize = New System.Drawing.Size(28, 19)
        Me.LayoutControlItem10.Name = "LayoutControlItem10"
        Me.LayoutControlItem10.Size = New System.Drawing.Size(1002, 19)
        Me.LayoutControlItem10.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem10.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem10.TextVisible = False
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(579, 49)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(529, 28)
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem11
        '
        Me.LayoutControlItem11.Control = Me.SeparatorControl3
        Me.LayoutControlItem11.Location = New System.Drawing.Point(106, 126)
        Me.LayoutControlItem11.MaxSize = New System.Drawing.Size(0, 19)
        Me.LayoutControlItem11.MinSize = New System.Drawing.Size(28, 19)
        Me.LayoutControlItem11.Name = "LayoutControlItem11"
        Me.LayoutControlItem11.Size = New System.Drawing.Size(1002, 23)
        Me.LayoutControlItem11.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem11.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem11.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.KBD_BUS_ID
        Me.LayoutControlItem3.Location = New System.Drawing.Point(106, 49)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(473, 28)
        Me.LayoutControlItem3.Text = "Bus ID"
        Me.LayoutControlItem3.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(58, 24)
        Me.LayoutControlItem3.TextToControlDistance = 150
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.keyboardPicture
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(106, 149)
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.NoteAdd
        Me.LayoutControlItem4.Location = New System.Drawing.Point(1076, 0)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(32, 30)
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextVisible = False
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1, Me.LayoutControlItem6})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(106, 0)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(970, 30)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.KBD_NAME
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 12, 3, 3)
        Me.LayoutControlItem1.Size = New System.Drawing.Size(941, 30)
        Me.LayoutControlItem1.Text = "Name"
        Me.LayoutControlItem1.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(58, 24)
        Me.LayoutControlItem1.TextToControlDistance = 150
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.PrintPhonebook
        Me.LayoutControlItem6.Location = New System.Drawing.Point(941, 0)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(29, 30)
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextVisible = False
        '
        'KeyboardGeneralSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Name = "KeyboardGeneralSettings"
        Me.Size = New System.Drawing.Size(1108, 149)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.keyboardPicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SeparatorControl3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SeparatorControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SeparatorControl2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MIC_CHECK.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KBD_NAME.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KBD_BUS_ID.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NoteAdd.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PrintPhonebook.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.micCheck, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents SeparatorControl3 As DevExpress.XtraEditors.SeparatorControl
    Friend WithEvents SeparatorControl1 As DevExpress.XtraEditors.SeparatorControl
    Friend WithEvents SeparatorControl2 As DevExpress.XtraEditors.SeparatorControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents micCheck As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem10 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem11 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents MIC_CHECK As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents KBD_NAME As DevExpress.XtraEditors.TextEdit
    Friend WithEvents KBD_BUS_ID As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents keyboardPicture As PictureBox
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents NoteAdd As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents PrintPhonebook As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
End Class
