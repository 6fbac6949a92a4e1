<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MusicEquilazer
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SvgImageItem1 As DevExpress.XtraEditors.SvgImageItem = New DevExpress.XtraEditors.SvgImageItem("0")
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MusicEquilazer))
        Dim ButtonImageOptions1 As DevExpress.XtraEditors.ButtonsPanelControl.ButtonImageOptions = New DevExpress.XtraEditors.ButtonsPanelControl.ButtonImageOptions()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.VolumeSvgImageBox = New DevExpress.XtraEditors.SvgImageBox()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.ckAuxType = New DevExpress.XtraEditors.CheckedListBoxControl()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.laySvgImages = New DevExpress.Utils.SvgImageCollection(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Volume = New SELROVIO.VolumeComboBox()
        Me.LayVolume = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.VolumeSvgImageBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        CType(Me.ckAuxType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.laySvgImages, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.AutoScroll = False
        Me.LayoutControl1.Controls.Add(Me.VolumeSvgImageBox)
        Me.LayoutControl1.Controls.Add(Me.FlowLayoutPanel1)
        Me.LayoutControl1.Controls.Add(Me.Volume)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(1064, 374, 856, 592)
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(1349, 204)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'VolumeSvgImageBox
        '
        SvgImageItem1.Appearance.Normal.FillColor = System.Drawing.Color.Black
        Me.VolumeSvgImageBox.CustomizedItems.Add(SvgImageItem1)
        Me.VolumeSvgImageBox.Location = New System.Drawing.Point(604, 29)
        Me.VolumeSvgImageBox.MaximumSize = New System.Drawing.Size(35, 50)
        Me.VolumeSvgImageBox.MinimumSize = New System.Drawing.Size(35, 0)
        Me.VolumeSvgImageBox.Name = "VolumeSvgImageBox"
        Me.VolumeSvgImageBox.Size = New System.Drawing.Size(35, 46)
        Me.VolumeSvgImageBox.SvgImage = CType(resources.GetObject("VolumeSvgImageBox.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.VolumeSvgImageBox.TabIndex = 13
        Me.VolumeSvgImageBox.Text = "SvgImageBox1"
        Me.ToolTip1.SetToolTip(Me.VolumeSvgImageBox, "Volume")
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.ckAuxType)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(79, 29)
        Me.FlowLayoutPanel1.MaximumSize = New System.Drawing.Size(600, 50)
        Me.FlowLayoutPanel1.MinimumSize = New System.Drawing.Size(300, 0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(521, 46)
        Me.FlowLayoutPanel1.TabIndex = 12
        '
        'ckAuxType
        '
        Me.ckAuxType.Appearance.BackColor = System.Drawing.SystemColors.Menu
        Me.ckAuxType.Appearance.Options.UseBackColor = True
        Me.ckAuxType.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.ckAuxType.CheckMode = DevExpress.XtraEditors.CheckMode.Single
        Me.ckAuxType.CheckOnClick = True
        Me.ckAuxType.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.UserDefined
        Me.ckAuxType.Dock = System.Windows.Forms.DockStyle.Top
        Me.ckAuxType.ItemPadding = New System.Windows.Forms.Padding(5)
        Me.ckAuxType.Items.AddRange(New DevExpress.XtraEditors.Controls.CheckedListBoxItem() {New DevExpress.XtraEditors.Controls.CheckedListBoxItem(Nothing, "Mute"), New DevExpress.XtraEditors.Controls.CheckedListBoxItem(Nothing, "AUX 1"), New DevExpress.XtraEditors.Controls.CheckedListBoxItem(Nothing, "AUX 2"), New DevExpress.XtraEditors.Controls.CheckedListBoxItem(Nothing, "AUX MCM")})
        Me.ckAuxType.Location = New System.Drawing.Point(3, 4)
        Me.ckAuxType.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ckAuxType.MaximumSize = New System.Drawing.Size(0, 50)
        Me.ckAuxType.MinimumSize = New System.Drawing.Size(450, 5)
        Me.ckAuxType.MultiColumn = True
        Me.ckAuxType.Name = "ckAuxType"
        Me.ckAuxType.Size = New System.Drawing.Size(450, 42)
        Me.ckAuxType.TabIndex = 10
        '
        'Root
        '
        ButtonImageOptions1.SvgImageSize = New System.Drawing.Size(20, 20)
        Me.Root.CustomHeaderButtons.AddRange(New DevExpress.XtraEditors.ButtonPanel.IBaseButton() {New DevExpress.XtraEditors.ButtonsPanelControl.GroupBoxButton("", True, ButtonImageOptions1, DevExpress.XtraBars.Docking2010.ButtonStyle.CheckButton, "", 0, True, Nothing, True, False, True, Nothing, -1)})
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.ExpandButtonVisible = True
        Me.Root.GroupStyle = DevExpress.Utils.GroupStyle.Light
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayVolume, Me.LayoutControlItem1, Me.LayoutControlItem2})
        Me.Root.Name = "Root"
        Me.Root.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.Root.Size = New System.Drawing.Size(1349, 204)
        Me.Root.Text = "Music"
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LayoutControlItem1.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem1.AppearanceItemCaption.Options.UseTextOptions = True
        Me.LayoutControlItem1.AppearanceItemCaption.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LayoutControlItem1.Control = Me.FlowLayoutPanel1
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.MaxSize = New System.Drawing.Size(0, 50)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(450, 5)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(602, 177)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.Text = "Aux Type"
        Me.LayoutControlItem1.TextLocation = DevExpress.Utils.Locations.Left
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(65, 17)
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.VolumeSvgImageBox
        Me.LayoutControlItem2.Location = New System.Drawing.Point(602, 0)
        Me.LayoutControlItem2.MaxSize = New System.Drawing.Size(35, 50)
        Me.LayoutControlItem2.MinSize = New System.Drawing.Size(35, 4)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.OptionsToolTip.IconImmediateToolTip = True
        Me.LayoutControlItem2.OptionsToolTip.ImmediateToolTip = True
        Me.LayoutControlItem2.OptionsToolTip.ToolTip = "Volume"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(35, 177)
        Me.LayoutControlItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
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
        'Volume
        '
        Me.Volume.Location = New System.Drawing.Point(639, 29)
        Me.Volume.MaximumSize = New System.Drawing.Size(0, 50)
        Me.Volume.MinimumSize = New System.Drawing.Size(35, 25)
        Me.Volume.Name = "Volume"
        Me.Volume.Padding = New System.Windows.Forms.Padding(5)
        Me.Volume.SelectedValue = 0
        Me.Volume.Size = New System.Drawing.Size(708, 46)
        Me.Volume.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.Volume, "Volume")
        '
        'LayVolume
        '
        Me.LayVolume.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LayVolume.AppearanceItemCaption.Options.UseFont = True
        Me.LayVolume.AppearanceItemCaption.Options.UseTextOptions = True
        Me.LayVolume.AppearanceItemCaption.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LayVolume.Control = Me.Volume
        Me.LayVolume.Location = New System.Drawing.Point(637, 0)
        Me.LayVolume.MaxSize = New System.Drawing.Size(0, 50)
        Me.LayVolume.MinSize = New System.Drawing.Size(167, 30)
        Me.LayVolume.Name = "LayVolume"
        Me.LayVolume.OptionsTableLayoutItem.ColumnIndex = 1
        Me.LayVolume.OptionsToolTip.IconImmediateToolTip = True
        Me.LayVolume.OptionsToolTip.ImmediateToolTip = True
        Me.LayVolume.OptionsToolTip.ToolTip = "Volume"
        Me.LayVolume.Size = New System.Drawing.Size(712, 177)
        Me.LayVolume.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayVolume.Text = "Volume"
        Me.LayVolume.TextLocation = DevExpress.Utils.Locations.Left
        Me.LayVolume.TextSize = New System.Drawing.Size(0, 0)
        Me.LayVolume.TextVisible = False
        '
        'MusicEquilazer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "MusicEquilazer"
        Me.Size = New System.Drawing.Size(1349, 204)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.VolumeSvgImageBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        CType(Me.ckAuxType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.laySvgImages, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayVolume, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents laySvgImages As DevExpress.Utils.SvgImageCollection
    Friend WithEvents ckAuxType As DevExpress.XtraEditors.CheckedListBoxControl
    Friend WithEvents Volume As VolumeComboBox
    Friend WithEvents LayVolume As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents VolumeSvgImageBox As DevExpress.XtraEditors.SvgImageBox
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ToolTip1 As ToolTip
End Class
