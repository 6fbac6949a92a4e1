<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CompilerProgressControl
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CompilerProgressControl))
        Me.StatusListView = New System.Windows.Forms.ListView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.lblAddressBook = New DevExpress.XtraEditors.LabelControl()
        Me.lblDestination = New DevExpress.XtraEditors.LabelControl()
        Me.lblEvent = New DevExpress.XtraEditors.LabelControl()
        Me.lblExecution = New DevExpress.XtraEditors.LabelControl()
        Me.ProgressBarAddressBook = New DevExpress.XtraEditors.ProgressBarControl()
        Me.ProgressBarDestination = New DevExpress.XtraEditors.ProgressBarControl()
        Me.ProgressBarEvent = New DevExpress.XtraEditors.ProgressBarControl()
        Me.ProgressBarExecution = New DevExpress.XtraEditors.ProgressBarControl()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlGroupCheckDimension = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlExPack = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlEventPack = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlDestinationPack = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlAddressBook = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.ProgressBarAddressBook.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProgressBarDestination.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProgressBarEvent.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProgressBarExecution.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroupCheckDimension, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlExPack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlEventPack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlDestinationPack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlAddressBook, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusListView
        '
        Me.StatusListView.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.StatusListView.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.StatusListView.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.StatusListView.HideSelection = False
        Me.StatusListView.Location = New System.Drawing.Point(12, 54)
        Me.StatusListView.Margin = New System.Windows.Forms.Padding(30, 31, 30, 31)
        Me.StatusListView.Name = "StatusListView"
        Me.StatusListView.Size = New System.Drawing.Size(1078, 480)
        Me.StatusListView.TabIndex = 17
        Me.StatusListView.UseCompatibleStateImageBehavior = False
        Me.StatusListView.View = System.Windows.Forms.View.List
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "ic_error_32x32.png")
        Me.ImageList1.Images.SetKeyName(1, "ic_done_32x32.png")
        Me.ImageList1.Images.SetKeyName(2, "ic_dots_32x32.png")
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.lblAddressBook)
        Me.LayoutControl1.Controls.Add(Me.lblDestination)
        Me.LayoutControl1.Controls.Add(Me.lblEvent)
        Me.LayoutControl1.Controls.Add(Me.lblExecution)
        Me.LayoutControl1.Controls.Add(Me.ProgressBarAddressBook)
        Me.LayoutControl1.Controls.Add(Me.ProgressBarDestination)
        Me.LayoutControl1.Controls.Add(Me.ProgressBarEvent)
        Me.LayoutControl1.Controls.Add(Me.ProgressBarExecution)
        Me.LayoutControl1.Controls.Add(Me.StatusListView)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(1640, -1181, 975, 600)
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(1102, 877)
        Me.LayoutControl1.TabIndex = 18
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'lblAddressBook
        '
        Me.lblAddressBook.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lblAddressBook.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.lblAddressBook.Appearance.Options.UseFont = True
        Me.lblAddressBook.Appearance.Options.UseForeColor = True
        Me.lblAddressBook.Location = New System.Drawing.Point(738, 664)
        Me.lblAddressBook.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.lblAddressBook.Name = "lblAddressBook"
        Me.lblAddressBook.Size = New System.Drawing.Size(27, 22)
        Me.lblAddressBook.StyleController = Me.LayoutControl1
        Me.lblAddressBook.TabIndex = 25
        Me.lblAddressBook.Text = "0/0"
        '
        'lblDestination
        '
        Me.lblDestination.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lblDestination.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.lblDestination.Appearance.Options.UseFont = True
        Me.lblDestination.Appearance.Options.UseForeColor = True
        Me.lblDestination.Location = New System.Drawing.Point(738, 622)
        Me.lblDestination.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.lblDestination.Name = "lblDestination"
        Me.lblDestination.Size = New System.Drawing.Size(27, 22)
        Me.lblDestination.StyleController = Me.LayoutControl1
        Me.lblDestination.TabIndex = 24
        Me.lblDestination.Text = "0/0"
        '
        'lblEvent
        '
        Me.lblEvent.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lblEvent.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.lblEvent.Appearance.Options.UseFont = True
        Me.lblEvent.Appearance.Options.UseForeColor = True
        Me.lblEvent.Location = New System.Drawing.Point(738, 580)
        Me.lblEvent.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.lblEvent.Name = "lblEvent"
        Me.lblEvent.Size = New System.Drawing.Size(27, 22)
        Me.lblEvent.StyleController = Me.LayoutControl1
        Me.lblEvent.TabIndex = 23
        Me.lblEvent.Text = "0/0"
        '
        'lblExecution
        '
        Me.lblExecution.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExecution.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.lblExecution.Appearance.Options.UseFont = True
        Me.lblExecution.Appearance.Options.UseForeColor = True
        Me.lblExecution.Location = New System.Drawing.Point(738, 538)
        Me.lblExecution.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.lblExecution.Name = "lblExecution"
        Me.lblExecution.Size = New System.Drawing.Size(27, 22)
        Me.lblExecution.StyleController = Me.LayoutControl1
        Me.lblExecution.TabIndex = 22
        Me.lblExecution.Text = "0/0"
        '
        'ProgressBarAddressBook
        '
        Me.ProgressBarAddressBook.Location = New System.Drawing.Point(163, 667)
        Me.ProgressBarAddressBook.Margin = New System.Windows.Forms.Padding(30, 3, 3, 3)
        Me.ProgressBarAddressBook.Name = "ProgressBarAddressBook"
        Me.ProgressBarAddressBook.Size = New System.Drawing.Size(533, 22)
        Me.ProgressBarAddressBook.StyleController = Me.LayoutControl1
        Me.ProgressBarAddressBook.TabIndex = 21
        '
        'ProgressBarDestination
        '
        Me.ProgressBarDestination.Location = New System.Drawing.Point(163, 625)
        Me.ProgressBarDestination.Margin = New System.Windows.Forms.Padding(20, 3, 3, 3)
        Me.ProgressBarDestination.Name = "ProgressBarDestination"
        Me.ProgressBarDestination.Size = New System.Drawing.Size(533, 22)
        Me.ProgressBarDestination.StyleController = Me.LayoutControl1
        Me.ProgressBarDestination.TabIndex = 20
        '
        'ProgressBarEvent
        '
        Me.ProgressBarEvent.Location = New System.Drawing.Point(163, 583)
        Me.ProgressBarEvent.Margin = New System.Windows.Forms.Padding(20, 3, 3, 3)
        Me.ProgressBarEvent.Name = "ProgressBarEvent"
        Me.ProgressBarEvent.Size = New System.Drawing.Size(533, 22)
        Me.ProgressBarEvent.StyleController = Me.LayoutControl1
        Me.ProgressBarEvent.TabIndex = 19
        '
        'ProgressBarExecution
        '
        Me.ProgressBarExecution.Location = New System.Drawing.Point(163, 541)
        Me.ProgressBarExecution.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.ProgressBarExecution.Name = "ProgressBarExecution"
        Me.ProgressBarExecution.Size = New System.Drawing.Size(533, 22)
        Me.ProgressBarExecution.StyleController = Me.LayoutControl1
        Me.ProgressBarExecution.TabIndex = 18
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1, Me.EmptySpaceItem1, Me.LayoutControlGroupCheckDimension})
        Me.Root.Name = "Root"
        Me.Root.Size = New System.Drawing.Size(1102, 877)
        Me.Root.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem1.AppearanceItemCaption.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.LayoutControlItem1.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem1.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlItem1.Control = Me.StatusListView
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(1082, 526)
        Me.LayoutControlItem1.Text = ""
        Me.LayoutControlItem1.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.LayoutControlItem1.TextLocation = DevExpress.Utils.Locations.Right
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(181, 22)
        Me.LayoutControlItem1.TextToControlDistance = 20
        Me.LayoutControlItem1.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(0, 694)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(1082, 163)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlGroupCheckDimension
        '
        Me.LayoutControlGroupCheckDimension.AppearanceItemCaption.Options.UseTextOptions = True
        Me.LayoutControlGroupCheckDimension.AppearanceItemCaption.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.LayoutControlGroupCheckDimension.CustomizationFormText = "LayoutControlGroupCheckDimension"
        Me.LayoutControlGroupCheckDimension.GroupBordersVisible = False
        Me.LayoutControlGroupCheckDimension.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlExPack, Me.LayoutControlItem2, Me.LayoutControlEventPack, Me.LayoutControlItem3, Me.LayoutControlDestinationPack, Me.LayoutControlItem4, Me.LayoutControlAddressBook, Me.LayoutControlItem5, Me.EmptySpaceItem2})
        Me.LayoutControlGroupCheckDimension.Location = New System.Drawing.Point(0, 526)
        Me.LayoutControlGroupCheckDimension.Name = "LayoutControlGroupCheckDimension"
        Me.LayoutControlGroupCheckDimension.OptionsItemText.TextToControlDistance = 20
        Me.LayoutControlGroupCheckDimension.Size = New System.Drawing.Size(1082, 168)
        Me.LayoutControlGroupCheckDimension.TextVisible = False
        '
        'LayoutControlExPack
        '
        Me.LayoutControlExPack.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControlExPack.AppearanceItemCaption.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.LayoutControlExPack.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlExPack.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlExPack.Control = Me.ProgressBarExecution
        Me.LayoutControlExPack.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlExPack.Name = "LayoutControlExPack"
        Me.LayoutControlExPack.Padding = New DevExpress.XtraLayout.Utils.Padding(10, 40, 5, 15)
        Me.LayoutControlExPack.Size = New System.Drawing.Size(726, 42)
        Me.LayoutControlExPack.Text = "Execution pack"
        Me.LayoutControlExPack.TextSize = New System.Drawing.Size(131, 22)
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.lblExecution
        Me.LayoutControlItem2.Location = New System.Drawing.Point(726, 0)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 10, 2, 2)
        Me.LayoutControlItem2.Size = New System.Drawing.Size(39, 42)
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlEventPack
        '
        Me.LayoutControlEventPack.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControlEventPack.AppearanceItemCaption.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.LayoutControlEventPack.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlEventPack.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlEventPack.Control = Me.ProgressBarEvent
        Me.LayoutControlEventPack.Location = New System.Drawing.Point(0, 42)
        Me.LayoutControlEventPack.Name = "LayoutControlEventPack"
        Me.LayoutControlEventPack.Padding = New DevExpress.XtraLayout.Utils.Padding(10, 40, 5, 15)
        Me.LayoutControlEventPack.Size = New System.Drawing.Size(726, 42)
        Me.LayoutControlEventPack.Text = "Event pack"
        Me.LayoutControlEventPack.TextSize = New System.Drawing.Size(131, 22)
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.lblEvent
        Me.LayoutControlItem3.Location = New System.Drawing.Point(726, 42)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 10, 2, 2)
        Me.LayoutControlItem3.Size = New System.Drawing.Size(39, 42)
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlDestinationPack
        '
        Me.LayoutControlDestinationPack.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControlDestinationPack.AppearanceItemCaption.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.LayoutControlDestinationPack.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlDestinationPack.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlDestinationPack.Control = Me.ProgressBarDestination
        Me.LayoutControlDestinationPack.Location = New System.Drawing.Point(0, 84)
        Me.LayoutControlDestinationPack.Name = "LayoutControlDestinationPack"
        Me.LayoutControlDestinationPack.Padding = New DevExpress.XtraLayout.Utils.Padding(10, 40, 5, 15)
        Me.LayoutControlDestinationPack.Size = New System.Drawing.Size(726, 42)
        Me.LayoutControlDestinationPack.Text = "Destination pack"
        Me.LayoutControlDestinationPack.TextSize = New System.Drawing.Size(131, 22)
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.lblDestination
        Me.LayoutControlItem4.Location = New System.Drawing.Point(726, 84)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 10, 2, 2)
        Me.LayoutControlItem4.Size = New System.Drawing.Size(39, 42)
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextVisible = False
        '
        'LayoutControlAddressBook
        '
        Me.LayoutControlAddressBook.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControlAddressBook.AppearanceItemCaption.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.LayoutControlAddressBook.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlAddressBook.AppearanceItemCaption.Options.UseForeColor = True
        Me.LayoutControlAddressBook.Control = Me.ProgressBarAddressBook
        Me.LayoutControlAddressBook.Location = New System.Drawing.Point(0, 126)
        Me.LayoutControlAddressBook.Name = "LayoutControlAddressBook"
        Me.LayoutControlAddressBook.Padding = New DevExpress.XtraLayout.Utils.Padding(10, 40, 5, 15)
        Me.LayoutControlAddressBook.Size = New System.Drawing.Size(726, 42)
        Me.LayoutControlAddressBook.Text = "Address book"
        Me.LayoutControlAddressBook.TextSize = New System.Drawing.Size(131, 22)
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.lblAddressBook
        Me.LayoutControlItem5.Location = New System.Drawing.Point(726, 126)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 10, 2, 2)
        Me.LayoutControlItem5.Size = New System.Drawing.Size(39, 42)
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextVisible = False
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(765, 0)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(317, 168)
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'CompilerProgressControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Name = "CompilerProgressControl"
        Me.Size = New System.Drawing.Size(1102, 877)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.ProgressBarAddressBook.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProgressBarDestination.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProgressBarEvent.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProgressBarExecution.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroupCheckDimension, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlExPack, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlEventPack, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlDestinationPack, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlAddressBook, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents StatusListView As ListView
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents ProgressBarAddressBook As DevExpress.XtraEditors.ProgressBarControl
    Friend WithEvents ProgressBarDestination As DevExpress.XtraEditors.ProgressBarControl
    Friend WithEvents ProgressBarEvent As DevExpress.XtraEditors.ProgressBarControl
    Friend WithEvents ProgressBarExecution As DevExpress.XtraEditors.ProgressBarControl
    Friend WithEvents LayoutControlExPack As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlEventPack As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlDestinationPack As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlAddressBook As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lblAddressBook As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblDestination As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblEvent As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblExecution As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlGroupCheckDimension As DevExpress.XtraLayout.LayoutControlGroup
End Class
