<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SettingSingleInput
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ButtonImageOptions1 As DevExpress.XtraEditors.ButtonsPanelControl.ButtonImageOptions = New DevExpress.XtraEditors.ButtonsPanelControl.ButtonImageOptions()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SettingSingleInput))
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.ContactOutput = New SELROVIO.ContactOutput()
        Me.EqualizerComboBox = New SELROVIO.EqualizerComboBox()
        Me.meModeAndTrigger = New SELROVIO.ModeAndTriggerHorizontalView()
        Me.meGeneralSettingInput = New SELROVIO.GeneralSettingInput()
        Me.mePriority = New SELROVIO.Priority()
        Me.meSelectMessageAudio = New SELROVIO.SelectMessageAudio()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.layAudio = New DevExpress.XtraLayout.LayoutControlItem()
        Me.layGeneral = New DevExpress.XtraLayout.LayoutControlItem()
        Me.layPriority = New DevExpress.XtraLayout.LayoutControlItem()
        Me.layModeAndTrigger = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlGroupAudio = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.layConctactOutput = New DevExpress.XtraLayout.LayoutControlItem()
        Me.laySvgImages = New DevExpress.Utils.SvgImageCollection(Me.components)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layAudio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layGeneral, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layPriority, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layModeAndTrigger, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroupAudio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layConctactOutput, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.laySvgImages, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.AutoScroll = False
        Me.LayoutControl1.Controls.Add(Me.ContactOutput)
        Me.LayoutControl1.Controls.Add(Me.EqualizerComboBox)
        Me.LayoutControl1.Controls.Add(Me.meModeAndTrigger)
        Me.LayoutControl1.Controls.Add(Me.meGeneralSettingInput)
        Me.LayoutControl1.Controls.Add(Me.mePriority)
        Me.LayoutControl1.Controls.Add(Me.meSelectMessageAudio)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.LayoutControl1.MinimumSize = New System.Drawing.Size(500, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(2506, 532, 650, 448)
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(875, 474)
        Me.LayoutControl1.TabIndex = 26
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'ContactOutput
        '
        Me.ContactOutput.Address = 0
        Me.ContactOutput.Location = New System.Drawing.Point(3, 371)
        Me.ContactOutput.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ContactOutput.Mask = 0
        Me.ContactOutput.MaximumSize = New System.Drawing.Size(0, 30)
        Me.ContactOutput.MinimumSize = New System.Drawing.Size(0, 30)
        Me.ContactOutput.Name = "ContactOutput"
        Me.ContactOutput.Size = New System.Drawing.Size(869, 30)
        Me.ContactOutput.TabIndex = 33
        '
        'EqualizerComboBox
        '
        Me.EqualizerComboBox.Bass = 0
        Me.EqualizerComboBox.Location = New System.Drawing.Point(1, 302)
        Me.EqualizerComboBox.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.EqualizerComboBox.MaximumSize = New System.Drawing.Size(0, 28)
        Me.EqualizerComboBox.Mid = 0
        Me.EqualizerComboBox.MinimumSize = New System.Drawing.Size(0, 28)
        Me.EqualizerComboBox.Name = "EqualizerComboBox"
        Me.EqualizerComboBox.Size = New System.Drawing.Size(873, 28)
        Me.EqualizerComboBox.TabIndex = 32
        Me.EqualizerComboBox.Treble = 0
        Me.EqualizerComboBox.Volume = 0
        '
        'meModeAndTrigger
        '
        Me.meModeAndTrigger.Location = New System.Drawing.Point(3, 336)
        Me.meModeAndTrigger.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.meModeAndTrigger.MaximumSize = New System.Drawing.Size(0, 25)
        Me.meModeAndTrigger.MinimumSize = New System.Drawing.Size(0, 25)
        Me.meModeAndTrigger.Name = "meModeAndTrigger"
        Me.meModeAndTrigger.Size = New System.Drawing.Size(869, 25)
        Me.meModeAndTrigger.TabIndex = 31
        '
        'meGeneralSettingInput
        '
        Me.meGeneralSettingInput.Alarm = False
        Me.meGeneralSettingInput.DefaultDestination = Nothing
        Me.meGeneralSettingInput.DurationValue = -1
        Me.meGeneralSettingInput.InputName = ""
        Me.meGeneralSettingInput.IsRepeatEnabled = True
        Me.meGeneralSettingInput.Location = New System.Drawing.Point(3, 29)
        Me.meGeneralSettingInput.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.meGeneralSettingInput.MaximumSize = New System.Drawing.Size(0, 102)
        Me.meGeneralSettingInput.MinimumSize = New System.Drawing.Size(0, 102)
        Me.meGeneralSettingInput.Name = "meGeneralSettingInput"
        Me.meGeneralSettingInput.RepeatValue = -1
        Me.meGeneralSettingInput.Size = New System.Drawing.Size(869, 102)
        Me.meGeneralSettingInput.TabIndex = 28
        '
        'mePriority
        '
        Me.mePriority.Location = New System.Drawing.Point(3, 140)
        Me.mePriority.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.mePriority.MaximumSize = New System.Drawing.Size(0, 60)
        Me.mePriority.MinimumSize = New System.Drawing.Size(0, 50)
        Me.mePriority.Name = "mePriority"
        Me.mePriority.Size = New System.Drawing.Size(869, 60)
        Me.mePriority.TabIndex = 27
        Me.mePriority.Value = 1
        '
        'meSelectMessageAudio
        '
        Me.meSelectMessageAudio.Location = New System.Drawing.Point(3, 220)
        Me.meSelectMessageAudio.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.meSelectMessageAudio.MaximumSize = New System.Drawing.Size(0, 80)
        Me.meSelectMessageAudio.MinimumSize = New System.Drawing.Size(0, 80)
        Me.meSelectMessageAudio.Name = "meSelectMessageAudio"
        Me.meSelectMessageAudio.Size = New System.Drawing.Size(869, 80)
        Me.meSelectMessageAudio.TabIndex = 26
        '
        'Root
        '
        Me.Root.AllowCustomizeChildren = False
        Me.Root.CaptionImageOptions.Location = DevExpress.Utils.GroupElementLocation.BeforeText
        ButtonImageOptions1.SvgImageSize = New System.Drawing.Size(20, 20)
        Me.Root.CustomHeaderButtons.AddRange(New DevExpress.XtraEditors.ButtonPanel.IBaseButton() {New DevExpress.XtraEditors.ButtonsPanelControl.GroupBoxButton("", True, ButtonImageOptions1, DevExpress.XtraBars.Docking2010.ButtonStyle.CheckButton, "", 0, True, Nothing, True, False, True, Nothing, -1)})
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.ExpandButtonVisible = True
        Me.Root.HeaderButtonsLocation = DevExpress.Utils.GroupElementLocation.AfterText
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.layAudio, Me.layGeneral, Me.layPriority, Me.layModeAndTrigger, Me.LayoutControlGroupAudio, Me.layConctactOutput})
        Me.Root.Name = "Root"
        Me.Root.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.Root.Size = New System.Drawing.Size(875, 474)
        Me.Root.Text = "Input"
        '
        'layAudio
        '
        Me.layAudio.AllowHide = False
        Me.layAudio.Control = Me.meSelectMessageAudio
        Me.layAudio.CustomizationFormText = "layMessageAudio"
        Me.layAudio.Location = New System.Drawing.Point(0, 191)
        Me.layAudio.Name = "layAudio"
        Me.layAudio.Size = New System.Drawing.Size(873, 84)
        Me.layAudio.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.SupportHorzAlignment
        Me.layAudio.TextSize = New System.Drawing.Size(0, 0)
        Me.layAudio.TextVisible = False
        '
        'layGeneral
        '
        Me.layGeneral.Control = Me.meGeneralSettingInput
        Me.layGeneral.CustomizationFormText = "layGeneralSettings"
        Me.layGeneral.Location = New System.Drawing.Point(0, 0)
        Me.layGeneral.MaxSize = New System.Drawing.Size(0, 111)
        Me.layGeneral.MinSize = New System.Drawing.Size(6, 111)
        Me.layGeneral.Name = "layGeneral"
        Me.layGeneral.OptionsCustomization.AllowDrag = DevExpress.XtraLayout.ItemDragDropMode.Disable
        Me.layGeneral.Size = New System.Drawing.Size(873, 111)
        Me.layGeneral.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.layGeneral.TextSize = New System.Drawing.Size(0, 0)
        Me.layGeneral.TextVisible = False
        '
        'layPriority
        '
        Me.layPriority.Control = Me.mePriority
        Me.layPriority.CustomizationFormText = "layPriority"
        Me.layPriority.Location = New System.Drawing.Point(0, 111)
        Me.layPriority.MaxSize = New System.Drawing.Size(0, 80)
        Me.layPriority.MinSize = New System.Drawing.Size(7, 80)
        Me.layPriority.Name = "layPriority"
        Me.layPriority.Size = New System.Drawing.Size(873, 80)
        Me.layPriority.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.layPriority.TextSize = New System.Drawing.Size(0, 0)
        Me.layPriority.TextVisible = False
        '
        'layModeAndTrigger
        '
        Me.layModeAndTrigger.Control = Me.meModeAndTrigger
        Me.layModeAndTrigger.CustomizationFormText = "layModeAndTrigger"
        Me.layModeAndTrigger.Location = New System.Drawing.Point(0, 307)
        Me.layModeAndTrigger.MaxSize = New System.Drawing.Size(0, 35)
        Me.layModeAndTrigger.MinSize = New System.Drawing.Size(1, 35)
        Me.layModeAndTrigger.Name = "layModeAndTrigger"
        Me.layModeAndTrigger.Size = New System.Drawing.Size(873, 35)
        Me.layModeAndTrigger.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.layModeAndTrigger.TextSize = New System.Drawing.Size(0, 0)
        Me.layModeAndTrigger.TextVisible = False
        '
        'LayoutControlGroupAudio
        '
        Me.LayoutControlGroupAudio.GroupBordersVisible = False
        Me.LayoutControlGroupAudio.GroupStyle = DevExpress.Utils.GroupStyle.Title
        Me.LayoutControlGroupAudio.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1})
        Me.LayoutControlGroupAudio.Location = New System.Drawing.Point(0, 275)
        Me.LayoutControlGroupAudio.Name = "LayoutControlGroupAudio"
        Me.LayoutControlGroupAudio.Size = New System.Drawing.Size(873, 32)
        Me.LayoutControlGroupAudio.Text = "Audio"
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.EqualizerComboBox
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.MaxSize = New System.Drawing.Size(0, 32)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(1, 32)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem1.Size = New System.Drawing.Size(873, 32)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
        '
        'layConctactOutput
        '
        Me.layConctactOutput.Control = Me.ContactOutput
        Me.layConctactOutput.Location = New System.Drawing.Point(0, 342)
        Me.layConctactOutput.MaxSize = New System.Drawing.Size(0, 40)
        Me.layConctactOutput.MinSize = New System.Drawing.Size(6, 40)
        Me.layConctactOutput.Name = "layConctactOutput"
        Me.layConctactOutput.Size = New System.Drawing.Size(873, 104)
        Me.layConctactOutput.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.layConctactOutput.TextSize = New System.Drawing.Size(0, 0)
        Me.layConctactOutput.TextVisible = False
        '
        'laySvgImages
        '
        Me.laySvgImages.ImageSize = New System.Drawing.Size(24, 20)
        Me.laySvgImages.Add("toggleOFFGrey", CType(resources.GetObject("laySvgImages.toggleOFFGrey"), DevExpress.Utils.Svg.SvgImage))
        Me.laySvgImages.Add("toggleONgreen", CType(resources.GetObject("laySvgImages.toggleONgreen"), DevExpress.Utils.Svg.SvgImage))
        Me.laySvgImages.Add("toggleOFFblu", CType(resources.GetObject("laySvgImages.toggleOFFblu"), DevExpress.Utils.Svg.SvgImage))
        Me.laySvgImages.Add("changestatus2", "image://svgimages/scheduling/changestatus2.svg")
        Me.laySvgImages.Add("calcbool", "image://svgimages/snap/calcbool.svg")
        Me.laySvgImages.Add("toggleOFFred", CType(resources.GetObject("laySvgImages.toggleOFFred"), DevExpress.Utils.Svg.SvgImage))
        '
        'SettingSingleInput
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MinimumSize = New System.Drawing.Size(500, 0)
        Me.Name = "SettingSingleInput"
        Me.Size = New System.Drawing.Size(875, 474)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layAudio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layGeneral, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layPriority, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layModeAndTrigger, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroupAudio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layConctactOutput, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.laySvgImages, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents meSelectMessageAudio As SelectMessageAudio
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents layAudio As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents mePriority As Priority
    Friend WithEvents layPriority As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents meGeneralSettingInput As GeneralSettingInput
    Friend WithEvents layGeneral As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents meModeAndTrigger As ModeAndTriggerHorizontalView
    Friend WithEvents layModeAndTrigger As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents laySvgImages As DevExpress.Utils.SvgImageCollection
    Friend WithEvents LayoutControlGroupAudio As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents EqualizerComboBox As EqualizerComboBox
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ContactOutput As ContactOutput
    Friend WithEvents layConctactOutput As DevExpress.XtraLayout.LayoutControlItem
End Class
