<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DefaultZac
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
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.txtLineTestWindow = New DevExpress.XtraEditors.TextEdit()
        Me.txtLineFailThreshold = New DevExpress.XtraEditors.TextEdit()
        Me.txtLineV = New DevExpress.XtraEditors.TextEdit()
        Me.txtDeltaV = New DevExpress.XtraEditors.TextEdit()
        Me.txtDeltaLoad = New DevExpress.XtraEditors.TextEdit()
        Me.btnSave = New DevExpress.XtraEditors.SimpleButton()
        Me.btnDiscard = New DevExpress.XtraEditors.SimpleButton()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.itemLineTestWindow = New DevExpress.XtraLayout.LayoutControlItem()
        Me.itemLineFailThreshold = New DevExpress.XtraLayout.LayoutControlItem()
        Me.itemLineV = New DevExpress.XtraLayout.LayoutControlItem()
        Me.itemDeltaV = New DevExpress.XtraLayout.LayoutControlItem()
        Me.itemDeltaLoad = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.itemSave = New DevExpress.XtraLayout.LayoutControlItem()
        Me.itemDiscard = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.txtLineTestWindow.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLineFailThreshold.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLineV.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDeltaV.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDeltaLoad.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.itemLineTestWindow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.itemLineFailThreshold, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.itemLineV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.itemDeltaV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.itemDeltaLoad, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.itemSave, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.itemDiscard, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.txtLineTestWindow)
        Me.LayoutControl1.Controls.Add(Me.txtLineFailThreshold)
        Me.LayoutControl1.Controls.Add(Me.txtLineV)
        Me.LayoutControl1.Controls.Add(Me.txtDeltaV)
        Me.LayoutControl1.Controls.Add(Me.txtDeltaLoad)
        Me.LayoutControl1.Controls.Add(Me.btnSave)
        Me.LayoutControl1.Controls.Add(Me.btnDiscard)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(420, 205)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'txtLineTestWindow
        '
        Me.txtLineTestWindow.Location = New System.Drawing.Point(222, 24)
        Me.txtLineTestWindow.Name = "txtLineTestWindow"
        Me.txtLineTestWindow.Properties.MaskSettings.Set("MaskManagerType", GetType(DevExpress.Data.Mask.RegExpMaskManager))
        Me.txtLineTestWindow.Properties.MaskSettings.Set("mask", "[0-9]{1,3}")
        Me.txtLineTestWindow.Size = New System.Drawing.Size(174, 22)
        Me.txtLineTestWindow.StyleController = Me.LayoutControl1
        Me.txtLineTestWindow.TabIndex = 0
        '
        'txtLineFailThreshold
        '
        Me.txtLineFailThreshold.Location = New System.Drawing.Point(222, 50)
        Me.txtLineFailThreshold.Name = "txtLineFailThreshold"
        Me.txtLineFailThreshold.Properties.MaskSettings.Set("MaskManagerType", GetType(DevExpress.Data.Mask.RegExpMaskManager))
        Me.txtLineFailThreshold.Properties.MaskSettings.Set("mask", "60|[1-5][0-9]|[0-9]")
        Me.txtLineFailThreshold.Size = New System.Drawing.Size(174, 22)
        Me.txtLineFailThreshold.StyleController = Me.LayoutControl1
        Me.txtLineFailThreshold.TabIndex = 1
        '
        'txtLineV
        '
        Me.txtLineV.Location = New System.Drawing.Point(222, 76)
        Me.txtLineV.Name = "txtLineV"
        Me.txtLineV.Properties.MaskSettings.Set("MaskManagerType", GetType(DevExpress.Data.Mask.RegExpMaskManager))
        Me.txtLineV.Properties.MaskSettings.Set("mask", "100|[1-9][0-9]|[0-9]")
        Me.txtLineV.Size = New System.Drawing.Size(174, 22)
        Me.txtLineV.StyleController = Me.LayoutControl1
        Me.txtLineV.TabIndex = 2
        '
        'txtDeltaV
        '
        Me.txtDeltaV.Location = New System.Drawing.Point(222, 102)
        Me.txtDeltaV.Name = "txtDeltaV"
        Me.txtDeltaV.Properties.MaskSettings.Set("MaskManagerType", GetType(DevExpress.Data.Mask.RegExpMaskManager))
        Me.txtDeltaV.Properties.MaskSettings.Set("mask", "100|[1-9][0-9]|[0-9]")
        Me.txtDeltaV.Size = New System.Drawing.Size(174, 22)
        Me.txtDeltaV.StyleController = Me.LayoutControl1
        Me.txtDeltaV.TabIndex = 3
        '
        'txtDeltaLoad
        '
        Me.txtDeltaLoad.Location = New System.Drawing.Point(222, 128)
        Me.txtDeltaLoad.Name = "txtDeltaLoad"
        Me.txtDeltaLoad.Properties.MaskSettings.Set("MaskManagerType", GetType(DevExpress.Data.Mask.RegExpMaskManager))
        Me.txtDeltaLoad.Properties.MaskSettings.Set("mask", "100|[1-9][0-9]|[0-9]")
        Me.txtDeltaLoad.Size = New System.Drawing.Size(174, 22)
        Me.txtDeltaLoad.StyleController = Me.LayoutControl1
        Me.txtDeltaLoad.TabIndex = 4
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(176, 166)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(114, 27)
        Me.btnSave.StyleController = Me.LayoutControl1
        Me.btnSave.TabIndex = 5
        Me.btnSave.Text = "Apply"
        '
        'btnDiscard
        '
        Me.btnDiscard.Location = New System.Drawing.Point(294, 166)
        Me.btnDiscard.Name = "btnDiscard"
        Me.btnDiscard.Size = New System.Drawing.Size(114, 27)
        Me.btnDiscard.StyleController = Me.LayoutControl1
        Me.btnDiscard.TabIndex = 6
        Me.btnDiscard.Text = "Discard"
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlGroup1, Me.EmptySpaceItem1, Me.itemSave, Me.itemDiscard})
        Me.Root.Name = "Root"
        Me.Root.Size = New System.Drawing.Size(420, 205)
        Me.Root.TextVisible = False
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.itemLineTestWindow, Me.itemLineFailThreshold, Me.itemLineV, Me.itemDeltaV, Me.itemDeltaLoad})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(400, 154)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'itemLineTestWindow
        '
        Me.itemLineTestWindow.Control = Me.txtLineTestWindow
        Me.itemLineTestWindow.Location = New System.Drawing.Point(0, 0)
        Me.itemLineTestWindow.Name = "itemLineTestWindow"
        Me.itemLineTestWindow.Size = New System.Drawing.Size(376, 26)
        Me.itemLineTestWindow.Text = "Line test window"
        Me.itemLineTestWindow.TextSize = New System.Drawing.Size(186, 16)
        '
        'itemLineFailThreshold
        '
        Me.itemLineFailThreshold.Control = Me.txtLineFailThreshold
        Me.itemLineFailThreshold.Location = New System.Drawing.Point(0, 26)
        Me.itemLineFailThreshold.Name = "itemLineFailThreshold"
        Me.itemLineFailThreshold.Size = New System.Drawing.Size(376, 26)
        Me.itemLineFailThreshold.Text = "Consecutive errors"
        Me.itemLineFailThreshold.TextSize = New System.Drawing.Size(186, 16)
        '
        'itemLineV
        '
        Me.itemLineV.Control = Me.txtLineV
        Me.itemLineV.Location = New System.Drawing.Point(0, 52)
        Me.itemLineV.Name = "itemLineV"
        Me.itemLineV.Size = New System.Drawing.Size(376, 26)
        Me.itemLineV.Text = "Line voltage (V)"
        Me.itemLineV.TextSize = New System.Drawing.Size(186, 16)
        '
        'itemDeltaV
        '
        Me.itemDeltaV.Control = Me.txtDeltaV
        Me.itemDeltaV.Location = New System.Drawing.Point(0, 78)
        Me.itemDeltaV.Name = "itemDeltaV"
        Me.itemDeltaV.Size = New System.Drawing.Size(376, 26)
        Me.itemDeltaV.Text = "Ampli delta fail (%)"
        Me.itemDeltaV.TextSize = New System.Drawing.Size(186, 16)
        '
        'itemDeltaLoad
        '
        Me.itemDeltaLoad.Control = Me.txtDeltaLoad
        Me.itemDeltaLoad.Location = New System.Drawing.Point(0, 104)
        Me.itemDeltaLoad.Name = "itemDeltaLoad"
        Me.itemDeltaLoad.Size = New System.Drawing.Size(376, 26)
        Me.itemDeltaLoad.Text = "Line delta fail (%)"
        Me.itemDeltaLoad.TextSize = New System.Drawing.Size(186, 16)
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(0, 154)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(164, 31)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'itemSave
        '
        Me.itemSave.Control = Me.btnSave
        Me.itemSave.Location = New System.Drawing.Point(164, 154)
        Me.itemSave.Name = "itemSave"
        Me.itemSave.Size = New System.Drawing.Size(118, 31)
        Me.itemSave.TextSize = New System.Drawing.Size(0, 0)
        Me.itemSave.TextVisible = False
        '
        'itemDiscard
        '
        Me.itemDiscard.Control = Me.btnDiscard
        Me.itemDiscard.Location = New System.Drawing.Point(282, 154)
        Me.itemDiscard.Name = "itemDiscard"
        Me.itemDiscard.Size = New System.Drawing.Size(118, 31)
        Me.itemDiscard.TextSize = New System.Drawing.Size(0, 0)
        Me.itemDiscard.TextVisible = False
        '
        'DefaultZac
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Name = "DefaultZac"
        Me.Size = New System.Drawing.Size(420, 205)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.txtLineTestWindow.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLineFailThreshold.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLineV.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDeltaV.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDeltaLoad.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.itemLineTestWindow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.itemLineFailThreshold, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.itemLineV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.itemDeltaV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.itemDeltaLoad, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.itemSave, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.itemDiscard, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents txtLineTestWindow As DevExpress.XtraEditors.TextEdit
    Friend WithEvents itemLineTestWindow As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txtLineFailThreshold As DevExpress.XtraEditors.TextEdit
    Friend WithEvents itemLineFailThreshold As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txtLineV As DevExpress.XtraEditors.TextEdit
    Friend WithEvents itemLineV As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txtDeltaV As DevExpress.XtraEditors.TextEdit
    Friend WithEvents itemDeltaV As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txtDeltaLoad As DevExpress.XtraEditors.TextEdit
    Friend WithEvents itemDeltaLoad As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btnSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnDiscard As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents itemSave As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents itemDiscard As DevExpress.XtraLayout.LayoutControlItem
End Class
