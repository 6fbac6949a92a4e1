<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KeyboardControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If _contactOutput1 IsNot Nothing Then
                    RemoveHandler _contactOutput1.LocalMiuSelected, AddressOf UpdateContactOutput
                    _contactOutput1 = Nothing
                End If
                If _contactOutput2 IsNot Nothing Then
                    RemoveHandler _contactOutput2.LocalMiuSelected, AddressOf UpdateContactOutput
                    _contactOutput2 = Nothing
                End If
                If _contactOutput3 IsNot Nothing Then
                    RemoveHandler _contactOutput3.LocalMiuSelected, AddressOf UpdateContactOutput
                    _contactOutput3 = Nothing
                End If
                If _contactOutput4 IsNot Nothing Then
                    RemoveHandler _contactOutput4.LocalMiuSelected, AddressOf UpdateContactOutput
                    _contactOutput4 = Nothing
                End If
                If _contactOutput5 IsNot Nothing Then
                    RemoveHandler _contactOutput5.LocalMiuSelected, AddressOf UpdateContactOutput
                    _contactOutput5 = Nothing
                End If
                If _contactOutput6 IsNot Nothing Then
                    RemoveHandler _contactOutput6.LocalMiuSelected, AddressOf UpdateContactOutput
                    _contactOutput6 = Nothing
                End If
                If _contactOutput7 IsNot Nothing Then
                    RemoveHandler _contactOutput7.LocalMiuSelected, AddressOf UpdateContactOutput
                    _contactOutput7 = Nothing
                End If
                If components IsNot Nothing Then
                    components.Dispose()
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ButtonImageOptions1 As DevExpress.XtraEditors.ButtonsPanelControl.ButtonImageOptions = New DevExpress.XtraEditors.ButtonsPanelControl.ButtonImageOptions()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(KeyboardControl))
        Me.kMNU = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.kmnuDelKey = New System.Windows.Forms.ToolStripMenuItem()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.toggleMusic = New DevExpress.XtraEditors.CheckEdit()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.groupKeyboardSettings = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.groupEqualizer = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlGroupKey = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItemMusic = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.laySvgImages = New DevExpress.Utils.SvgImageCollection(Me.components)
        Me.EQ_VOL_PAN = New SELROVIO.EqualizerComboBox()
        Me.KeyboardGeneralSettingsControl = New SELROVIO.KeyboardGeneralSettings()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.kMNU.SuspendLayout()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.toggleMusic.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.groupKeyboardSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.groupEqualizer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroupKey, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItemMusic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.laySvgImages, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'kMNU
        '
        Me.kMNU.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.kMNU.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.kmnuDelKey})
        Me.kMNU.Name = "kMNU"
        Me.kMNU.Size = New System.Drawing.Size(226, 28)
        '
        'kmnuDelKey
        '
        Me.kmnuDelKey.Name = "kmnuDelKey"
        Me.kmnuDelKey.Size = New System.Drawing.Size(225, 24)
        Me.kmnuDelKey.Text = "Remove configuration"
        '
        'LayoutControl1
        '
        Me.LayoutControl1.AutoSize = True
        Me.LayoutControl1.Controls.Add(Me.EQ_VOL_PAN)
        Me.LayoutControl1.Controls.Add(Me.toggleMusic)
        Me.LayoutControl1.Controls.Add(Me.KeyboardGeneralSettingsControl)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(684, 177, 832, 594)
        Me.LayoutControl1.OptionsView.AlwaysScrollActiveControlIntoView = False
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(65535, 415)
        Me.LayoutControl1.TabIndex = 32
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'toggleMusic
        '
        Me.toggleMusic.Location = New System.Drawing.Point(119, 345)
        Me.toggleMusic.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.toggleMusic.Name = "toggleMusic"
        Me.toggleMusic.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.75!, System.Drawing.FontStyle.Bold)
        Me.toggleMusic.Properties.Appearance.Options.UseFont = True
        Me.toggleMusic.Properties.Caption = ""
        Me.toggleMusic.Properties.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgToggleSwitch1
        Me.toggleMusic.Properties.CheckBoxOptions.SvgColorChecked = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(112, Byte), Integer))
        Me.toggleMusic.Properties.CheckBoxOptions.SvgColorUnchecked = System.Drawing.Color.Gray
        Me.toggleMusic.Size = New System.Drawing.Size(65392, 26)
        Me.toggleMusic.StyleController = Me.LayoutControl1
        Me.toggleMusic.TabIndex = 24
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.groupKeyboardSettings, Me.groupEqualizer, Me.LayoutControlGroupKey, Me.EmptySpaceItem1})
        Me.Root.Name = "Root"
        Me.Root.Size = New System.Drawing.Size(65535, 415)
        Me.Root.TextVisible = False
        '
        'groupKeyboardSettings
        '
        Me.groupKeyboardSettings.ExpandButtonVisible = True
        Me.groupKeyboardSettings.GroupStyle = DevExpress.Utils.GroupStyle.Card
        Me.groupKeyboardSettings.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1})
        Me.groupKeyboardSettings.Location = New System.Drawing.Point(0, 0)
        Me.groupKeyboardSettings.Name = "groupKeyboardSettings"
        Me.groupKeyboardSettings.Size = New System.Drawing.Size(65515, 200)
        Me.groupKeyboardSettings.Text = "Keyboard settings"
        '
        'groupEqualizer
        '
        Me.groupEqualizer.ExpandButtonVisible = True
        Me.groupEqualizer.GroupStyle = DevExpress.Utils.GroupStyle.Card
        Me.groupEqualizer.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem2})
        Me.groupEqualizer.Location = New System.Drawing.Point(0, 200)
        Me.groupEqualizer.Name = "groupEqualizer"
        Me.groupEqualizer.Size = New System.Drawing.Size(65515, 94)
        Me.groupEqualizer.Text = "Audio"
        '
        'LayoutControlGroupKey
        '
        Me.LayoutControlGroupKey.CaptionImageOptions.Location = DevExpress.Utils.GroupElementLocation.AfterText
        Me.LayoutControlGroupKey.CustomHeaderButtons.AddRange(New DevExpress.XtraEditors.ButtonPanel.IBaseButton() {New DevExpress.XtraEditors.ButtonsPanelControl.GroupBoxButton("", True, ButtonImageOptions1, DevExpress.XtraBars.Docking2010.ButtonStyle.PushButton, "", -1, True, Nothing, True, False, True, Nothing, -1)})
        Me.LayoutControlGroupKey.ExpandButtonVisible = True
        Me.LayoutControlGroupKey.GroupStyle = DevExpress.Utils.GroupStyle.Card
        Me.LayoutControlGroupKey.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.EmptySpaceItem2, Me.LayoutControlItemMusic})
        Me.LayoutControlGroupKey.Location = New System.Drawing.Point(0, 294)
        Me.LayoutControlGroupKey.Name = "LayoutControlGroupKey"
        Me.LayoutControlGroupKey.Size = New System.Drawing.Size(65515, 91)
        Me.LayoutControlGroupKey.Text = "Key settings"
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(0, 30)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(65491, 10)
        Me.EmptySpaceItem2.Spacing = New DevExpress.XtraLayout.Utils.Padding(12, 0, 0, 0)
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItemMusic
        '
        Me.LayoutControlItemMusic.Control = Me.toggleMusic
        Me.LayoutControlItemMusic.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItemMusic.Name = "LayoutControlItemMusic"
        Me.LayoutControlItemMusic.Size = New System.Drawing.Size(65491, 30)
        Me.LayoutControlItemMusic.Text = "Enable music"
        Me.LayoutControlItemMusic.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.AutoSize
        Me.LayoutControlItemMusic.TextSize = New System.Drawing.Size(75, 16)
        Me.LayoutControlItemMusic.TextToControlDistance = 20
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(0, 385)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(65515, 10)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'laySvgImages
        '
        Me.laySvgImages.ImageSize = New System.Drawing.Size(24, 20)
        Me.laySvgImages.Add("toggleOFFGrey", CType(resources.GetObject("laySvgImages.toggleOFFGrey"), DevExpress.Utils.Svg.SvgImage))
        Me.laySvgImages.Add("toggleONgreen", CType(resources.GetObject("laySvgImages.toggleONgreen"), DevExpress.Utils.Svg.SvgImage))
        Me.laySvgImages.Add("toggleOFFblu", CType(resources.GetObject("laySvgImages.toggleOFFblu"), DevExpress.Utils.Svg.SvgImage))
        Me.laySvgImages.Add("changestatus2", CType(resources.GetObject("laySvgImages.changestatus2"), DevExpress.Utils.Svg.SvgImage))
        Me.laySvgImages.Add("calcbool", CType(resources.GetObject("laySvgImages.calcbool"), DevExpress.Utils.Svg.SvgImage))
        Me.laySvgImages.Add("toggleOFFred", CType(resources.GetObject("laySvgImages.toggleOFFred"), DevExpress.Utils.Svg.SvgImage))
        '
        'EQ_VOL_PAN
        '
        Me.EQ_VOL_PAN.Bass = 0
        Me.EQ_VOL_PAN.Location = New System.Drawing.Point(24, 251)
        Me.EQ_VOL_PAN.MaximumSize = New System.Drawing.Size(0, 33)
        Me.EQ_VOL_PAN.Mid = 0
        Me.EQ_VOL_PAN.Name = "EQ_VOL_PAN"
        Me.EQ_VOL_PAN.Size = New System.Drawing.Size(65487, 33)
        Me.EQ_VOL_PAN.TabIndex = 25
        Me.EQ_VOL_PAN.Treble = 0
        Me.EQ_VOL_PAN.Volume = 0
        '
        'KeyboardGeneralSettingsControl
        '
        Me.KeyboardGeneralSettingsControl.Location = New System.Drawing.Point(24, 51)
        Me.KeyboardGeneralSettingsControl.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.KeyboardGeneralSettingsControl.Name = "KeyboardGeneralSettingsControl"
        Me.KeyboardGeneralSettingsControl.Size = New System.Drawing.Size(65487, 145)
        Me.KeyboardGeneralSettingsControl.TabIndex = 22
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.KeyboardGeneralSettingsControl
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(65491, 149)
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.EQ_VOL_PAN
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(65491, 43)
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'KeyboardControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.LayoutControl1)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "KeyboardControl"
        Me.Size = New System.Drawing.Size(978, 1061)
        Me.kMNU.ResumeLayout(False)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.toggleMusic.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.groupKeyboardSettings, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.groupEqualizer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroupKey, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItemMusic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.laySvgImages, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents kMNU As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents kmnuDelKey As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents groupKeyboardSettings As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents groupEqualizer As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents KeyboardGeneralSettingsControl As SELROVIO.KeyboardGeneralSettings
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlGroupKey As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents toggleMusic As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LayoutControlItemMusic As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EQ_VOL_PAN As EqualizerComboBox
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents laySvgImages As DevExpress.Utils.SvgImageCollection
End Class
