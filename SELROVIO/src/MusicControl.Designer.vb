<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MusicControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                RemoveHandler TORVEREX.Translator.CultureChanged, AddressOf OnCultureChanged

                ' begin fix memory leak https://supportcenter.devexpress.com/ticket/details/t999998/pictureedit-leaks-memory-when-opening-the-image-in-maximized-mode
                If musicModulePicture IsNot Nothing Then
                    If musicModulePicture.Image IsNot Nothing Then
                        musicModulePicture.Image.Dispose()
                        musicModulePicture.Image = Nothing
                    End If
                    musicModulePicture.Dispose()
                    musicModulePicture = Nothing
                End If
                ' end fix memory leak https://supportcenter.devexpress.com/ticket/details/t999998/pictureedit-leaks-memory-when-opening-the-image-in-maximized-mode

                If components IsNot Nothing Then
                    components.Dispose()
                    components = Nothing
                End If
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
        Me.components = New System.ComponentModel.Container()
        Dim ButtonImageOptions3 As DevExpress.XtraEditors.ButtonsPanelControl.ButtonImageOptions = New DevExpress.XtraEditors.ButtonsPanelControl.ButtonImageOptions()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MusicControl))
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.Equalizer = New SELROVIO.EqualizerComboBox()
        Me.ZacInfo2 = New SELROVIO.ZacInfo()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlGroupAudio = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlGroup2 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.laySvgImages = New DevExpress.Utils.SvgImageCollection(Me.components)
        Me.musicModulePicture = New System.Windows.Forms.PictureBox()
        Me.ckCheck = New DevExpress.XtraEditors.CheckEdit()
        Me.ckEnableMVL = New DevExpress.XtraEditors.CheckEdit()
        Me.AddNote = New DevExpress.XtraEditors.PictureEdit()
        Me.layEnableMVL = New DevExpress.XtraLayout.LayoutControlItem()
        Me.layCheck = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroupAudio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.laySvgImages, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.musicModulePicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckCheck.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckEnableMVL.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AddNote.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layEnableMVL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layCheck, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.musicModulePicture)
        Me.LayoutControl1.Controls.Add(Me.Equalizer)
        Me.LayoutControl1.Controls.Add(Me.ckCheck)
        Me.LayoutControl1.Controls.Add(Me.ckEnableMVL)
        Me.LayoutControl1.Controls.Add(Me.ZacInfo2)
        Me.LayoutControl1.Controls.Add(Me.AddNote)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(2952, 433, 650, 400)
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(979, 267)
        Me.LayoutControl1.TabIndex = 41
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'Equalizer
        '
        Me.Equalizer.Bass = 0
        Me.Equalizer.Location = New System.Drawing.Point(2, 128)
        Me.Equalizer.MaximumSize = New System.Drawing.Size(0, 33)
        Me.Equalizer.Mid = 0
        Me.Equalizer.Name = "Equalizer"
        Me.Equalizer.Size = New System.Drawing.Size(916, 33)
        Me.Equalizer.TabIndex = 46
        Me.Equalizer.Treble = 0
        Me.Equalizer.Volume = 0
        '
        'ZacInfo2
        '
        Me.ZacInfo2.BusId = "BusId"
        Me.ZacInfo2.Description = "<Null>"
        Me.ZacInfo2.Link = ""
        Me.ZacInfo2.Location = New System.Drawing.Point(118, 41)
        Me.ZacInfo2.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.ZacInfo2.MaximumSize = New System.Drawing.Size(0, 41)
        Me.ZacInfo2.Name = "ZacInfo2"
        Me.ZacInfo2.Size = New System.Drawing.Size(823, 33)
        Me.ZacInfo2.TabIndex = 22
        '
        'Root
        '
        ButtonImageOptions3.SvgImageSize = New System.Drawing.Size(20, 20)
        Me.Root.CustomHeaderButtons.AddRange(New DevExpress.XtraEditors.ButtonPanel.IBaseButton() {New DevExpress.XtraEditors.ButtonsPanelControl.GroupBoxButton("", True, ButtonImageOptions3, DevExpress.XtraBars.Docking2010.ButtonStyle.CheckButton, "", 0, True, Nothing, True, False, True, Nothing, -1)})
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.ExpandButtonVisible = True
        Me.Root.GroupStyle = DevExpress.Utils.GroupStyle.Light
        Me.Root.HeaderButtonsLocation = DevExpress.Utils.GroupElementLocation.AfterText
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlGroup1, Me.LayoutControlGroupAudio, Me.EmptySpaceItem1, Me.LayoutControlGroup2})
        Me.Root.Name = "Root"
        Me.Root.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.Root.Size = New System.Drawing.Size(979, 267)
        Me.Root.Text = "MCM-VA Setup"
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.layEnableMVL, Me.layCheck})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 61)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(979, 38)
        Me.LayoutControlGroup1.TextVisible = False
        Me.LayoutControlGroup1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlGroupAudio
        '
        Me.LayoutControlGroupAudio.ExpandButtonVisible = True
        Me.LayoutControlGroupAudio.Expanded = False
        Me.LayoutControlGroupAudio.GroupStyle = DevExpress.Utils.GroupStyle.Light
        Me.LayoutControlGroupAudio.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem2})
        Me.LayoutControlGroupAudio.Location = New System.Drawing.Point(0, 99)
        Me.LayoutControlGroupAudio.Name = "LayoutControlGroupAudio"
        Me.LayoutControlGroupAudio.Size = New System.Drawing.Size(979, 35)
        Me.LayoutControlGroupAudio.Text = "Audio"
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.Equalizer
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(920, 37)
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(0, 134)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(979, 106)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlGroup2
        '
        Me.LayoutControlGroup2.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1, Me.LayoutControlItem3, Me.LayoutControlItem4})
        Me.LayoutControlGroup2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup2.Name = "LayoutControlGroup2"
        Me.LayoutControlGroup2.Size = New System.Drawing.Size(979, 61)
        Me.LayoutControlGroup2.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.ZacInfo2
        Me.LayoutControlItem1.Location = New System.Drawing.Point(104, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(827, 37)
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
        '
        'laySvgImages
        '
        Me.laySvgImages.ImageSize = New System.Drawing.Size(24, 20)
        Me.laySvgImages.Add("toggleOFFred", CType(resources.GetObject("laySvgImages.toggleOFFred"), DevExpress.Utils.Svg.SvgImage))
        Me.laySvgImages.Add("toggleONgreen", CType(resources.GetObject("laySvgImages.toggleONgreen"), DevExpress.Utils.Svg.SvgImage))
        Me.laySvgImages.Add("toggleOFFblu", CType(resources.GetObject("laySvgImages.toggleOFFblu"), DevExpress.Utils.Svg.SvgImage))
        Me.laySvgImages.Add("changestatus2", "image://svgimages/scheduling/changestatus2.svg")
        Me.laySvgImages.Add("calcbool", "image://svgimages/snap/calcbool.svg")
        '
        'musicModulePicture
        '
        Me.musicModulePicture.Location = New System.Drawing.Point(14, 41)
        Me.musicModulePicture.Name = "musicModulePicture"
        Me.musicModulePicture.Size = New System.Drawing.Size(100, 33)
        Me.musicModulePicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.musicModulePicture.TabIndex = 47
        Me.musicModulePicture.TabStop = False
        '
        'ckCheck
        '
        Me.ckCheck.Location = New System.Drawing.Point(540, 91)
        Me.ckCheck.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ckCheck.Name = "ckCheck"
        Me.ckCheck.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ckCheck.Properties.Appearance.Options.UseFont = True
        Me.ckCheck.Properties.Caption = "Controllo Integrità"
        Me.ckCheck.Properties.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgToggleWithRectThumb
        Me.ckCheck.Properties.CheckBoxOptions.SvgColorChecked = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(112, Byte), Integer))
        Me.ckCheck.Properties.CheckBoxOptions.SvgColorUnchecked = System.Drawing.Color.Gray
        Me.ckCheck.Size = New System.Drawing.Size(436, 26)
        Me.ckCheck.StyleController = Me.LayoutControl1
        Me.ckCheck.TabIndex = 44
        Me.ckCheck.Visible = False
        '
        'ckEnableMVL
        '
        Me.ckEnableMVL.Location = New System.Drawing.Point(5, 93)
        Me.ckEnableMVL.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ckEnableMVL.Name = "ckEnableMVL"
        Me.ckEnableMVL.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ckEnableMVL.Properties.Appearance.Options.UseFont = True
        Me.ckEnableMVL.Properties.Caption = "Abilita MVL"
        Me.ckEnableMVL.Properties.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgToggleWithRectThumb
        Me.ckEnableMVL.Properties.CheckBoxOptions.SvgColorChecked = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(112, Byte), Integer))
        Me.ckEnableMVL.Properties.CheckBoxOptions.SvgColorUnchecked = System.Drawing.Color.Gray
        Me.ckEnableMVL.Size = New System.Drawing.Size(533, 26)
        Me.ckEnableMVL.StyleController = Me.LayoutControl1
        Me.ckEnableMVL.TabIndex = 45
        '
        'AddNote
        '
        Me.AddNote.EditValue = CType(resources.GetObject("AddNote.EditValue"), Object)
        Me.AddNote.Location = New System.Drawing.Point(945, 41)
        Me.AddNote.Name = "AddNote"
        Me.AddNote.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.AddNote.Properties.Appearance.Options.UseBackColor = True
        Me.AddNote.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.AddNote.Properties.PictureAlignment = System.Drawing.ContentAlignment.TopRight
        Me.AddNote.Properties.ShowCameraMenuItem = DevExpress.XtraEditors.Controls.CameraMenuItemVisibility.Auto
        Me.AddNote.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
        Me.AddNote.Size = New System.Drawing.Size(20, 33)
        Me.AddNote.StyleController = Me.LayoutControl1
        Me.AddNote.TabIndex = 48
        Me.AddNote.ToolTip = "Add note"
        '
        'layEnableMVL
        '
        Me.layEnableMVL.Control = Me.ckEnableMVL
        Me.layEnableMVL.Location = New System.Drawing.Point(0, 0)
        Me.layEnableMVL.MinSize = New System.Drawing.Size(108, 32)
        Me.layEnableMVL.Name = "layEnableMVL"
        Me.layEnableMVL.Size = New System.Drawing.Size(537, 32)
        Me.layEnableMVL.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.layEnableMVL.TextSize = New System.Drawing.Size(0, 0)
        Me.layEnableMVL.TextVisible = False
        Me.layEnableMVL.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'layCheck
        '
        Me.layCheck.Control = Me.ckCheck
        Me.layCheck.Location = New System.Drawing.Point(537, 0)
        Me.layCheck.Name = "layCheck"
        Me.layCheck.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.layCheck.Size = New System.Drawing.Size(436, 32)
        Me.layCheck.TextSize = New System.Drawing.Size(0, 0)
        Me.layCheck.TextVisible = False
        Me.layCheck.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.musicModulePicture
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(104, 37)
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.AddNote
        Me.LayoutControlItem4.Location = New System.Drawing.Point(931, 0)
        Me.LayoutControlItem4.MinSize = New System.Drawing.Size(24, 24)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(24, 37)
        Me.LayoutControlItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextVisible = False
        '
        'MusicControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.Controls.Add(Me.LayoutControl1)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "MusicControl"
        Me.Size = New System.Drawing.Size(979, 267)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroupAudio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.laySvgImages, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.musicModulePicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckCheck.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckEnableMVL.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AddNote.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layEnableMVL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layCheck, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ckEnableMVL As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ckCheck As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ZacInfo2 As ZacInfo
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents layEnableMVL As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents layCheck As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents laySvgImages As DevExpress.Utils.SvgImageCollection
    Friend WithEvents LayoutControlGroupAudio As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents Equalizer As EqualizerComboBox
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlGroup2 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents musicModulePicture As PictureBox
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents AddNote As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
End Class
