<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NotebookControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.layoutControl = New DevExpress.XtraLayout.LayoutControl()
        Me.CancelButton = New DevExpress.XtraEditors.SimpleButton()
        Me.clearButton = New DevExpress.XtraEditors.SimpleButton()
        Me.OKButton = New DevExpress.XtraEditors.SimpleButton()
        Me.memo = New DevExpress.XtraEditors.MemoEdit()
        Me.layoutControlGroupMain = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.layoutControlItemMemo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.buttonContainer = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.layoutControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.layoutControl.SuspendLayout()
        CType(Me.memo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutControlGroupMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutControlItemMemo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.buttonContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'layoutControl
        '
        Me.layoutControl.Controls.Add(Me.CancelButton)
        Me.layoutControl.Controls.Add(Me.clearButton)
        Me.layoutControl.Controls.Add(Me.OKButton)
        Me.layoutControl.Controls.Add(Me.memo)
        Me.layoutControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.layoutControl.Location = New System.Drawing.Point(0, 0)
        Me.layoutControl.Name = "layoutControl"
        Me.layoutControl.Root = Me.layoutControlGroupMain
        Me.layoutControl.Size = New System.Drawing.Size(638, 294)
        Me.layoutControl.TabIndex = 0
        '
        'CancelButton
        '
        Me.CancelButton.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.CancelButton.Appearance.Options.UseBackColor = True
        Me.CancelButton.Location = New System.Drawing.Point(492, 255)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(74, 27)
        Me.CancelButton.StyleController = Me.layoutControl
        Me.CancelButton.TabIndex = 11
        Me.CancelButton.Text = "Cancel"
        '
        'clearButton
        '
        Me.clearButton.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.clearButton.Appearance.Options.UseBackColor = True
        Me.clearButton.Location = New System.Drawing.Point(570, 255)
        Me.clearButton.Name = "clearButton"
        Me.clearButton.Size = New System.Drawing.Size(56, 27)
        Me.clearButton.StyleController = Me.layoutControl
        Me.clearButton.TabIndex = 9
        Me.clearButton.Text = "Clear all"
        '
        'OKButton
        '
        Me.OKButton.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.OKButton.Appearance.Options.UseBackColor = True
        Me.OKButton.Location = New System.Drawing.Point(425, 255)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(63, 27)
        Me.OKButton.StyleController = Me.layoutControl
        Me.OKButton.TabIndex = 8
        Me.OKButton.Text = "OK"
        '
        'memo
        '
        Me.memo.CausesValidation = False
        Me.memo.Location = New System.Drawing.Point(12, 12)
        Me.memo.Name = "memo"
        Me.memo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.memo.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.memo.Properties.Appearance.Options.UseBackColor = True
        Me.memo.Properties.Appearance.Options.UseFont = True
        Me.memo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.memo.Properties.NullText = "Write your notes here..."
        Me.memo.Properties.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.memo.Size = New System.Drawing.Size(614, 239)
        Me.memo.StyleController = Me.layoutControl
        Me.memo.TabIndex = 4
        '
        'layoutControlGroupMain
        '
        Me.layoutControlGroupMain.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.layoutControlGroupMain.GroupBordersVisible = False
        Me.layoutControlGroupMain.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.layoutControlItemMemo, Me.buttonContainer})
        Me.layoutControlGroupMain.Name = "layoutControlGroupMain"
        Me.layoutControlGroupMain.Size = New System.Drawing.Size(638, 294)
        '
        'layoutControlItemMemo
        '
        Me.layoutControlItemMemo.Control = Me.memo
        Me.layoutControlItemMemo.Location = New System.Drawing.Point(0, 0)
        Me.layoutControlItemMemo.Name = "layoutControlItemMemo"
        Me.layoutControlItemMemo.Size = New System.Drawing.Size(618, 243)
        Me.layoutControlItemMemo.TextSize = New System.Drawing.Size(0, 0)
        Me.layoutControlItemMemo.TextVisible = False
        '
        'buttonContainer
        '
        Me.buttonContainer.GroupBordersVisible = False
        Me.buttonContainer.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.EmptySpaceItem2, Me.LayoutControlItem1, Me.LayoutControlItem3, Me.LayoutControlItem2})
        Me.buttonContainer.Location = New System.Drawing.Point(0, 243)
        Me.buttonContainer.Name = "buttonContainer"
        Me.buttonContainer.Size = New System.Drawing.Size(618, 31)
        Me.buttonContainer.TextVisible = False
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(0, 0)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(413, 31)
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.OKButton
        Me.LayoutControlItem1.Location = New System.Drawing.Point(413, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(67, 31)
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.clearButton
        Me.LayoutControlItem3.Location = New System.Drawing.Point(558, 0)
        Me.LayoutControlItem3.MaxSize = New System.Drawing.Size(0, 31)
        Me.LayoutControlItem3.MinSize = New System.Drawing.Size(1, 1)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(60, 31)
        Me.LayoutControlItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.CancelButton
        Me.LayoutControlItem2.Location = New System.Drawing.Point(480, 0)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(78, 31)
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'NotebookControl
        '
        Me.Controls.Add(Me.layoutControl)
        Me.Name = "NotebookControl"
        Me.Size = New System.Drawing.Size(638, 294)
        CType(Me.layoutControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.layoutControl.ResumeLayout(False)
        CType(Me.memo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutControlGroupMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutControlItemMemo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.buttonContainer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents layoutControl As DevExpress.XtraLayout.LayoutControl
    Private WithEvents memo As DevExpress.XtraEditors.MemoEdit
    Private WithEvents layoutControlGroupMain As DevExpress.XtraLayout.LayoutControlGroup
    Private WithEvents layoutControlItemMemo As DevExpress.XtraLayout.LayoutControlItem
    Private WithEvents buttonContainer As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents OKButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents CancelButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents clearButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
End Class
