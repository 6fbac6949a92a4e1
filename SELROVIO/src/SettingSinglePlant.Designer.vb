<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SettingSinglePlant
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            Try
                ' Rimuovi event handler per evitare memory leak
                RemoveHandler TORVEREX.Translator.CultureChanged, AddressOf OnCultureChanged
                RemoveHandler NameChanged, Nothing
                ' UserControl montato su Form globale: dispose esplicito delle risorse
                If AudioConfiguration IsNot Nothing Then
                    If TypeOf AudioConfiguration Is IDisposable Then
                        DirectCast(AudioConfiguration, IDisposable).Dispose()
                    End If
                    AudioConfiguration = Nothing
                End If

                ' Gestione NoteManager se necessario
                If NoteManager.PopupForm IsNot Nothing Then
                    If Not NoteManager.PopupForm.IsDisposed Then
                        NoteManager.PopupForm.Close()
                        NoteManager.PopupForm.Dispose()
                    End If
                    NoteManager.PopupForm = Nothing
                End If

                If components IsNot Nothing Then
                    components.Dispose()
                End If
            Catch ex As Exception
                ' Logga eventuali errori durante la dispose ma non propagarli
                TORVEREX.LoggerHelper.LogError("Dispose error in SettingSinglePlant: " & ex.Message)
            End Try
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SettingSinglePlant))
        Dim EditorButtonImageOptions1 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject4 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.PROJNUM_LAB = New System.Windows.Forms.Label()
        Me.txtAuthor = New System.Windows.Forms.TextBox()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.TextBoxUser = New System.Windows.Forms.TextBox()
        Me.TextBoxSystem = New System.Windows.Forms.TextBox()
        Me.TextBoxSoftware = New System.Windows.Forms.TextBox()
        Me.INFO_CONFIGLayoutControl1ConvertedLayout = New DevExpress.XtraLayout.LayoutControl()
        Me.SeparatorControl6 = New DevExpress.XtraEditors.SeparatorControl()
        Me.firmwareVersion = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblPwdHint = New DevExpress.XtraEditors.LabelControl()
        Me.AudioConfiguration = New SELROVIO.AudioConfiguration()
        Me.SeparatorControl12 = New DevExpress.XtraEditors.SeparatorControl()
        Me.SeparatorControl10 = New DevExpress.XtraEditors.SeparatorControl()
        Me.SeparatorControl9 = New DevExpress.XtraEditors.SeparatorControl()
        Me.SeparatorControl5 = New DevExpress.XtraEditors.SeparatorControl()
        Me.SeparatorControl4 = New DevExpress.XtraEditors.SeparatorControl()
        Me.SeparatorControl3 = New DevExpress.XtraEditors.SeparatorControl()
        Me.SeparatorControl2 = New DevExpress.XtraEditors.SeparatorControl()
        Me.SeparatorControl1 = New DevExpress.XtraEditors.SeparatorControl()
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        Me.TextBoxPlant = New System.Windows.Forms.TextBox()
        Me.PROJ_DATE = New DevExpress.XtraEditors.DateEdit()
        Me.AddNote = New DevExpress.XtraEditors.PictureEdit()
        Me.PROJNUM_LABitem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.INFOCLIENTitem = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.TextBoxUseritem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.TextBoxSystemitem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.TextBoxSoftwareitem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem9 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem14 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem13 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem16 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlGroup2 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.INFO_PROJECTitem = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.PROJNAMEitem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.PROJAUTHitem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem18 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.PROJPWDitem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem4 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem11 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.SelectFormwareCombo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem12 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        CType(Me.INFO_CONFIGLayoutControl1ConvertedLayout, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.SuspendLayout()
        CType(Me.SeparatorControl6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.firmwareVersion.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SeparatorControl12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SeparatorControl10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SeparatorControl9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SeparatorControl5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SeparatorControl4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SeparatorControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SeparatorControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SeparatorControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PROJ_DATE.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PROJ_DATE.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AddNote.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PROJNUM_LABitem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.INFOCLIENTitem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBoxUseritem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBoxSystemitem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBoxSoftwareitem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.INFO_PROJECTitem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PROJNAMEitem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PROJAUTHitem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PROJPWDitem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SelectFormwareCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtPassword
        '
        Me.txtPassword.BackColor = System.Drawing.Color.White
        Me.txtPassword.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtPassword.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtPassword.Location = New System.Drawing.Point(37, 302)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(1709, 33)
        Me.txtPassword.TabIndex = 8
        '
        'PROJNUM_LAB
        '
        Me.PROJNUM_LAB.Location = New System.Drawing.Point(28, 35)
        Me.PROJNUM_LAB.Name = "PROJNUM_LAB"
        Me.PROJNUM_LAB.Size = New System.Drawing.Size(51, 113)
        Me.PROJNUM_LAB.TabIndex = 6
        '
        'txtAuthor
        '
        Me.txtAuthor.BackColor = System.Drawing.Color.White
        Me.txtAuthor.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtAuthor.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtAuthor.Location = New System.Drawing.Point(37, 163)
        Me.txtAuthor.Name = "txtAuthor"
        Me.txtAuthor.Size = New System.Drawing.Size(1758, 25)
        Me.txtAuthor.TabIndex = 2
        '
        'txtName
        '
        Me.txtName.BackColor = System.Drawing.Color.White
        Me.txtName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtName.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtName.Location = New System.Drawing.Point(37, 92)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(1758, 25)
        Me.txtName.TabIndex = 0
        '
        'TextBoxUser
        '
        Me.TextBoxUser.BackColor = System.Drawing.Color.White
        Me.TextBoxUser.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxUser.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.TextBoxUser.Location = New System.Drawing.Point(37, 198)
        Me.TextBoxUser.Name = "TextBoxUser"
        Me.TextBoxUser.Size = New System.Drawing.Size(1064, 25)
        Me.TextBoxUser.TabIndex = 14
        '
        'TextBoxSystem
        '
        Me.TextBoxSystem.BackColor = System.Drawing.Color.White
        Me.TextBoxSystem.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxSystem.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.TextBoxSystem.Location = New System.Drawing.Point(37, 269)
        Me.TextBoxSystem.Name = "TextBoxSystem"
        Me.TextBoxSystem.Size = New System.Drawing.Size(1064, 25)
        Me.TextBoxSystem.TabIndex = 12
        '
        'TextBoxSoftware
        '
        Me.TextBoxSoftware.BackColor = System.Drawing.Color.White
        Me.TextBoxSoftware.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxSoftware.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.TextBoxSoftware.Location = New System.Drawing.Point(37, 340)
        Me.TextBoxSoftware.Name = "TextBoxSoftware"
        Me.TextBoxSoftware.Size = New System.Drawing.Size(1064, 25)
        Me.TextBoxSoftware.TabIndex = 18
        '
        'INFO_CONFIGLayoutControl1ConvertedLayout
        '
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.SeparatorControl6)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.firmwareVersion)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.txtPassword)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.PROJNUM_LAB)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.lblPwdHint)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.AudioConfiguration)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.SeparatorControl12)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.SeparatorControl10)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.SeparatorControl9)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.SeparatorControl5)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.SeparatorControl4)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.SeparatorControl3)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.SeparatorControl2)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.SeparatorControl1)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.SimpleButton1)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.TextBoxPlant)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.TextBoxSoftware)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.TextBoxSystem)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.TextBoxUser)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.txtAuthor)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.txtName)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.PROJ_DATE)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Controls.Add(Me.AddNote)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.HiddenItems.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.PROJNUM_LABitem})
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Location = New System.Drawing.Point(0, 0)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.LookAndFeel.UseDefaultLookAndFeel = False
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Name = "INFO_CONFIGLayoutControl1ConvertedLayout"
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(1002, 332, 786, 400)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Root = Me.LayoutControlGroup1
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.Size = New System.Drawing.Size(1856, 1351)
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.TabIndex = 28
        '
        'SeparatorControl6
        '
        Me.SeparatorControl6.LineAlignment = DevExpress.XtraEditors.Alignment.Center
        Me.SeparatorControl6.LineColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.SeparatorControl6.LineThickness = 2
        Me.SeparatorControl6.Location = New System.Drawing.Point(35, 429)
        Me.SeparatorControl6.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.SeparatorControl6.MaximumSize = New System.Drawing.Size(0, 12)
        Me.SeparatorControl6.Name = "SeparatorControl6"
        Me.SeparatorControl6.Padding = New System.Windows.Forms.Padding(0)
        Me.SeparatorControl6.Size = New System.Drawing.Size(1762, 12)
        Me.SeparatorControl6.TabIndex = 49
        '
        'firmwareVersion
        '
        Me.firmwareVersion.Location = New System.Drawing.Point(37, 405)
        Me.firmwareVersion.Name = "firmwareVersion"
        Me.firmwareVersion.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.firmwareVersion.Properties.Items.AddRange(New Object() {"<1.2.X", "1.2.X", "1.3.X", "1.4.X"})
        Me.firmwareVersion.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.firmwareVersion.Size = New System.Drawing.Size(1758, 22)
        Me.firmwareVersion.StyleController = Me.INFO_CONFIGLayoutControl1ConvertedLayout
        Me.firmwareVersion.TabIndex = 48
        '
        'lblPwdHint
        '
        Me.lblPwdHint.Location = New System.Drawing.Point(37, 339)
        Me.lblPwdHint.Name = "lblPwdHint"
        Me.lblPwdHint.Size = New System.Drawing.Size(1758, 16)
        Me.lblPwdHint.StyleController = Me.INFO_CONFIGLayoutControl1ConvertedLayout
        Me.lblPwdHint.TabIndex = 46
        Me.lblPwdHint.Visible = False
        '
        'AudioConfiguration
        '
        Me.AudioConfiguration.Location = New System.Drawing.Point(39, 169)
        Me.AudioConfiguration.LookAndFeel.SkinName = "Comelit"
        Me.AudioConfiguration.LookAndFeel.UseDefaultLookAndFeel = False
        Me.AudioConfiguration.Margin = New System.Windows.Forms.Padding(5)
        Me.AudioConfiguration.MinimumSize = New System.Drawing.Size(0, 337)
        Me.AudioConfiguration.Name = "AudioConfiguration"
        Me.AudioConfiguration.Size = New System.Drawing.Size(1778, 1141)
        Me.AudioConfiguration.TabIndex = 45
        '
        'SeparatorControl12
        '
        Me.SeparatorControl12.LineAlignment = DevExpress.XtraEditors.Alignment.Center
        Me.SeparatorControl12.LineColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.SeparatorControl12.LineThickness = 2
        Me.SeparatorControl12.Location = New System.Drawing.Point(35, 225)
        Me.SeparatorControl12.MaximumSize = New System.Drawing.Size(0, 13)
        Me.SeparatorControl12.Name = "SeparatorControl12"
        Me.SeparatorControl12.Padding = New System.Windows.Forms.Padding(0)
        Me.SeparatorControl12.Size = New System.Drawing.Size(1068, 13)
        Me.SeparatorControl12.TabIndex = 42
        '
        'SeparatorControl10
        '
        Me.SeparatorControl10.LineAlignment = DevExpress.XtraEditors.Alignment.Center
        Me.SeparatorControl10.LineColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.SeparatorControl10.LineThickness = 2
        Me.SeparatorControl10.Location = New System.Drawing.Point(35, 367)
        Me.SeparatorControl10.MaximumSize = New System.Drawing.Size(0, 13)
        Me.SeparatorControl10.Name = "SeparatorControl10"
        Me.SeparatorControl10.Padding = New System.Windows.Forms.Padding(0)
        Me.SeparatorControl10.Size = New System.Drawing.Size(1068, 13)
        Me.SeparatorControl10.TabIndex = 40
        '
        'SeparatorControl9
        '
        Me.SeparatorControl9.LineAlignment = DevExpress.XtraEditors.Alignment.Center
        Me.SeparatorControl9.LineColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.SeparatorControl9.LineThickness = 2
        Me.SeparatorControl9.Location = New System.Drawing.Point(35, 296)
        Me.SeparatorControl9.MaximumSize = New System.Drawing.Size(0, 13)
        Me.SeparatorControl9.Name = "SeparatorControl9"
        Me.SeparatorControl9.Padding = New System.Windows.Forms.Padding(0)
        Me.SeparatorControl9.Size = New System.Drawing.Size(1068, 13)
        Me.SeparatorControl9.TabIndex = 39
        '
        'SeparatorControl5
        '
        Me.SeparatorControl5.LineAlignment = DevExpress.XtraEditors.Alignment.Center
        Me.SeparatorControl5.LineColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.SeparatorControl5.LineThickness = 2
        Me.SeparatorControl5.Location = New System.Drawing.Point(35, 154)
        Me.SeparatorControl5.MaximumSize = New System.Drawing.Size(0, 13)
        Me.SeparatorControl5.Name = "SeparatorControl5"
        Me.SeparatorControl5.Padding = New System.Windows.Forms.Padding(0)
        Me.SeparatorControl5.Size = New System.Drawing.Size(1068, 13)
        Me.SeparatorControl5.TabIndex = 35
        '
        'SeparatorControl4
        '
        Me.SeparatorControl4.LineAlignment = DevExpress.XtraEditors.Alignment.Center
        Me.SeparatorControl4.LineColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.SeparatorControl4.LineThickness = 2
        Me.SeparatorControl4.Location = New System.Drawing.Point(35, 190)
        Me.SeparatorControl4.MaximumSize = New System.Drawing.Size(0, 13)
        Me.SeparatorControl4.Name = "SeparatorControl4"
        Me.SeparatorControl4.Padding = New System.Windows.Forms.Padding(0)
        Me.SeparatorControl4.Size = New System.Drawing.Size(1762, 13)
        Me.SeparatorControl4.TabIndex = 34
        '
        'SeparatorControl3
        '
        Me.SeparatorControl3.LineAlignment = DevExpress.XtraEditors.Alignment.Center
        Me.SeparatorControl3.LineColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.SeparatorControl3.LineThickness = 2
        Me.SeparatorControl3.Location = New System.Drawing.Point(35, 258)
        Me.SeparatorControl3.MaximumSize = New System.Drawing.Size(0, 13)
        Me.SeparatorControl3.Name = "SeparatorControl3"
        Me.SeparatorControl3.Padding = New System.Windows.Forms.Padding(0)
        Me.SeparatorControl3.Size = New System.Drawing.Size(1762, 13)
        Me.SeparatorControl3.TabIndex = 33
        '
        'SeparatorControl2
        '
        Me.SeparatorControl2.LineAlignment = DevExpress.XtraEditors.Alignment.Center
        Me.SeparatorControl2.LineColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.SeparatorControl2.LineThickness = 2
        Me.SeparatorControl2.Location = New System.Drawing.Point(35, 119)
        Me.SeparatorControl2.MaximumSize = New System.Drawing.Size(0, 13)
        Me.SeparatorControl2.Name = "SeparatorControl2"
        Me.SeparatorControl2.Padding = New System.Windows.Forms.Padding(0)
        Me.SeparatorControl2.Size = New System.Drawing.Size(1762, 13)
        Me.SeparatorControl2.TabIndex = 32
        '
        'SeparatorControl1
        '
        Me.SeparatorControl1.LineAlignment = DevExpress.XtraEditors.Alignment.Center
        Me.SeparatorControl1.LineColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.SeparatorControl1.LineThickness = 2
        Me.SeparatorControl1.Location = New System.Drawing.Point(35, 357)
        Me.SeparatorControl1.MaximumSize = New System.Drawing.Size(0, 13)
        Me.SeparatorControl1.Name = "SeparatorControl1"
        Me.SeparatorControl1.Padding = New System.Windows.Forms.Padding(0)
        Me.SeparatorControl1.Size = New System.Drawing.Size(1762, 13)
        Me.SeparatorControl1.TabIndex = 31
        '
        'SimpleButton1
        '
        Me.SimpleButton1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.SimpleButton1.Appearance.BackColor2 = System.Drawing.Color.Transparent
        Me.SimpleButton1.Appearance.Options.UseBackColor = True
        Me.SimpleButton1.AppearanceHovered.BackColor = System.Drawing.Color.Transparent
        Me.SimpleButton1.AppearanceHovered.BackColor2 = System.Drawing.Color.Transparent
        Me.SimpleButton1.AppearanceHovered.BorderColor = System.Drawing.Color.Transparent
        Me.SimpleButton1.AppearanceHovered.Options.UseBackColor = True
        Me.SimpleButton1.AppearanceHovered.Options.UseBorderColor = True
        Me.SimpleButton1.AppearancePressed.BorderColor = System.Drawing.Color.Transparent
        Me.SimpleButton1.AppearancePressed.Options.UseBorderColor = True
        Me.SimpleButton1.ImageOptions.ImageToTextAlignment = DevExpress.XtraEditors.ImageAlignToText.LeftCenter
        Me.SimpleButton1.ImageOptions.SvgImage = CType(resources.GetObject("SimpleButton1.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.SimpleButton1.Location = New System.Drawing.Point(1748, 289)
        Me.SimpleButton1.Name = "SimpleButton1"
        Me.SimpleButton1.PaintStyle = DevExpress.XtraEditors.Controls.PaintStyles.Light
        Me.SimpleButton1.Size = New System.Drawing.Size(49, 48)
        Me.SimpleButton1.StyleController = Me.INFO_CONFIGLayoutControl1ConvertedLayout
        Me.SimpleButton1.TabIndex = 30
        '
        'TextBoxPlant
        '
        Me.TextBoxPlant.BackColor = System.Drawing.Color.White
        Me.TextBoxPlant.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxPlant.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.TextBoxPlant.Location = New System.Drawing.Point(37, 127)
        Me.TextBoxPlant.Name = "TextBoxPlant"
        Me.TextBoxPlant.Size = New System.Drawing.Size(1064, 25)
        Me.TextBoxPlant.TabIndex = 29
        '
        'PROJ_DATE
        '
        Me.PROJ_DATE.EditValue = Nothing
        Me.PROJ_DATE.Location = New System.Drawing.Point(37, 234)
        Me.PROJ_DATE.Name = "PROJ_DATE"
        Me.PROJ_DATE.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.PROJ_DATE.Properties.Appearance.BorderColor = System.Drawing.Color.Transparent
        Me.PROJ_DATE.Properties.Appearance.Options.UseBackColor = True
        Me.PROJ_DATE.Properties.Appearance.Options.UseBorderColor = True
        SerializableAppearanceObject1.Options.UseImage = True
        Me.PROJ_DATE.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, EditorButtonImageOptions1, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, SerializableAppearanceObject2, SerializableAppearanceObject3, SerializableAppearanceObject4, "", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.[Default])})
        Me.PROJ_DATE.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.PROJ_DATE.Properties.CalendarView = DevExpress.XtraEditors.Repository.CalendarView.TouchUI
        Me.PROJ_DATE.Properties.VistaDisplayMode = DevExpress.Utils.DefaultBoolean.[False]
        Me.PROJ_DATE.Size = New System.Drawing.Size(1758, 22)
        Me.PROJ_DATE.StyleController = Me.INFO_CONFIGLayoutControl1ConvertedLayout
        Me.PROJ_DATE.TabIndex = 44
        '
        'AddNote
        '
        Me.AddNote.EditValue = resources.GetObject("AddNote.EditValue")
        Me.AddNote.Location = New System.Drawing.Point(1794, 39)
        Me.AddNote.Name = "AddNote"
        Me.AddNote.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.AddNote.Properties.Appearance.Options.UseBackColor = True
        Me.AddNote.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.AddNote.Properties.PictureAlignment = System.Drawing.ContentAlignment.TopRight
        Me.AddNote.Properties.ShowCameraMenuItem = DevExpress.XtraEditors.Controls.CameraMenuItemVisibility.[Auto]
        Me.AddNote.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
        Me.AddNote.Size = New System.Drawing.Size(25, 27)
        Me.AddNote.StyleController = Me.INFO_CONFIGLayoutControl1ConvertedLayout
        Me.AddNote.TabIndex = 47
        '
        'PROJNUM_LABitem
        '
        Me.PROJNUM_LABitem.Control = Me.PROJNUM_LAB
        Me.PROJNUM_LABitem.Location = New System.Drawing.Point(0, 0)
        Me.PROJNUM_LABitem.Name = "PROJNUM_LABitem"
        Me.PROJNUM_LABitem.Size = New System.Drawing.Size(48, 96)
        Me.PROJNUM_LABitem.TextSize = New System.Drawing.Size(0, 0)
        Me.PROJNUM_LABitem.TextVisible = False
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.INFOCLIENTitem, Me.LayoutControlGroup2, Me.INFO_PROJECTitem, Me.LayoutControlItem2, Me.EmptySpaceItem1})
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(35, 35, 37, 37)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(1856, 1351)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'INFOCLIENTitem
        '
        Me.INFOCLIENTitem.AppearanceGroup.BackColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.INFOCLIENTitem.AppearanceGroup.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.INFOCLIENTitem.AppearanceGroup.Options.UseBackColor = True
        Me.INFOCLIENTitem.AppearanceGroup.Options.UseForeColor = True
        Me.INFOCLIENTitem.AppearanceItemCaption.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.INFOCLIENTitem.AppearanceItemCaption.Options.UseBackColor = True
        Me.INFOCLIENTitem.ExpandButtonVisible = True
        Me.INFOCLIENTitem.Expanded = False
        Me.INFOCLIENTitem.GroupStyle = DevExpress.Utils.GroupStyle.Light
        Me.INFOCLIENTitem.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.TextBoxUseritem, Me.TextBoxSystemitem, Me.TextBoxSoftwareitem, Me.LayoutControlItem3, Me.LayoutControlItem9, Me.LayoutControlItem14, Me.LayoutControlItem13, Me.LayoutControlItem16})
        Me.INFOCLIENTitem.Location = New System.Drawing.Point(0, 66)
        Me.INFOCLIENTitem.Name = "INFOCLIENTitem"
        Me.INFOCLIENTitem.Padding = New DevExpress.XtraLayout.Utils.Padding(23, 23, 24, 24)
        Me.INFOCLIENTitem.Size = New System.Drawing.Size(1786, 35)
        Me.INFOCLIENTitem.Text = "Client Info"
        '
        'TextBoxUseritem
        '
        Me.TextBoxUseritem.AppearanceItemCaption.BackColor = System.Drawing.SystemColors.Menu
        Me.TextBoxUseritem.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.TextBoxUseritem.AppearanceItemCaption.Options.UseBackColor = True
        Me.TextBoxUseritem.AppearanceItemCaption.Options.UseFont = True
        Me.TextBoxUseritem.Control = Me.TextBoxUser
        Me.TextBoxUseritem.Location = New System.Drawing.Point(0, 71)
        Me.TextBoxUseritem.Name = "TextBoxUseritem"
        Me.TextBoxUseritem.Size = New System.Drawing.Size(1068, 51)
        Me.TextBoxUseritem.Text = "User"
        Me.TextBoxUseritem.TextLocation = DevExpress.Utils.Locations.Left
        Me.TextBoxUseritem.TextSize = New System.Drawing.Size(141, 19)
        '
        'TextBoxSystemitem
        '
        Me.TextBoxSystemitem.AppearanceItemCaption.BackColor = System.Drawing.SystemColors.Menu
        Me.TextBoxSystemitem.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.TextBoxSystemitem.AppearanceItemCaption.Options.UseBackColor = True
        Me.TextBoxSystemitem.AppearanceItemCaption.Options.UseFont = True
        Me.TextBoxSystemitem.Control = Me.TextBoxSystem
        Me.TextBoxSystemitem.CustomizationFormText = "System"
        Me.TextBoxSystemitem.Location = New System.Drawing.Point(0, 142)
        Me.TextBoxSystemitem.Name = "TextBoxSystemitem"
        Me.TextBoxSystemitem.Size = New System.Drawing.Size(1068, 51)
        Me.TextBoxSystemitem.Text = "System"
        Me.TextBoxSystemitem.TextLocation = DevExpress.Utils.Locations.Left
        Me.TextBoxSystemitem.TextSize = New System.Drawing.Size(141, 19)
        '
        'TextBoxSoftwareitem
        '
        Me.TextBoxSoftwareitem.AppearanceItemCaption.BackColor = System.Drawing.SystemColors.Menu
        Me.TextBoxSoftwareitem.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.TextBoxSoftwareitem.AppearanceItemCaption.Options.UseBackColor = True
        Me.TextBoxSoftwareitem.AppearanceItemCaption.Options.UseFont = True
        Me.TextBoxSoftwareitem.Control = Me.TextBoxSoftware
        Me.TextBoxSoftwareitem.Location = New System.Drawing.Point(0, 213)
        Me.TextBoxSoftwareitem.Name = "TextBoxSoftwareitem"
        Me.TextBoxSoftwareitem.Size = New System.Drawing.Size(1068, 51)
        Me.TextBoxSoftwareitem.Text = "Software"
        Me.TextBoxSoftwareitem.TextLocation = DevExpress.Utils.Locations.Left
        Me.TextBoxSoftwareitem.TextSize = New System.Drawing.Size(141, 19)
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.AppearanceItemCaption.BackColor = System.Drawing.SystemColors.Menu
        Me.LayoutControlItem3.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LayoutControlItem3.AppearanceItemCaption.Options.UseBackColor = True
        Me.LayoutControlItem3.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem3.Control = Me.TextBoxPlant
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(1068, 51)
        Me.LayoutControlItem3.Text = "Plant"
        Me.LayoutControlItem3.TextLocation = DevExpress.Utils.Locations.Left
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(141, 19)
        '
        'LayoutControlItem9
        '
        Me.LayoutControlItem9.Control = Me.SeparatorControl5
        Me.LayoutControlItem9.Location = New System.Drawing.Point(0, 51)
        Me.LayoutControlItem9.Name = "LayoutControlItem9"
        Me.LayoutControlItem9.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem9.Size = New System.Drawing.Size(1068, 20)
        Me.LayoutControlItem9.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem9.TextVisible = False
        '
        'LayoutControlItem14
        '
        Me.LayoutControlItem14.Control = Me.SeparatorControl10
        Me.LayoutControlItem14.Location = New System.Drawing.Point(0, 264)
        Me.LayoutControlItem14.Name = "LayoutControlItem14"
        Me.LayoutControlItem14.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem14.Size = New System.Drawing.Size(1068, 20)
        Me.LayoutControlItem14.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem14.TextVisible = False
        '
        'LayoutControlItem13
        '
        Me.LayoutControlItem13.Control = Me.SeparatorControl9
        Me.LayoutControlItem13.Location = New System.Drawing.Point(0, 193)
        Me.LayoutControlItem13.Name = "LayoutControlItem13"
        Me.LayoutControlItem13.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem13.Size = New System.Drawing.Size(1068, 20)
        Me.LayoutControlItem13.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem13.TextVisible = False
        '
        'LayoutControlItem16
        '
        Me.LayoutControlItem16.Control = Me.SeparatorControl12
        Me.LayoutControlItem16.Location = New System.Drawing.Point(0, 122)
        Me.LayoutControlItem16.Name = "LayoutControlItem16"
        Me.LayoutControlItem16.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem16.Size = New System.Drawing.Size(1068, 20)
        Me.LayoutControlItem16.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem16.TextVisible = False
        '
        'LayoutControlGroup2
        '
        Me.LayoutControlGroup2.ExpandButtonVisible = True
        Me.LayoutControlGroup2.GroupStyle = DevExpress.Utils.GroupStyle.Light
        Me.LayoutControlGroup2.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1})
        Me.LayoutControlGroup2.Location = New System.Drawing.Point(0, 101)
        Me.LayoutControlGroup2.Name = "LayoutControlGroup2"
        Me.LayoutControlGroup2.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup2.Size = New System.Drawing.Size(1786, 1176)
        Me.LayoutControlGroup2.Text = "Audio Settings"
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.AudioConfiguration
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(1782, 1145)
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
        '
        'INFO_PROJECTitem
        '
        Me.INFO_PROJECTitem.AppearanceGroup.BackColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.INFO_PROJECTitem.AppearanceGroup.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.INFO_PROJECTitem.AppearanceGroup.Options.UseBackColor = True
        Me.INFO_PROJECTitem.AppearanceGroup.Options.UseForeColor = True
        Me.INFO_PROJECTitem.AppearanceItemCaption.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.INFO_PROJECTitem.AppearanceItemCaption.Options.UseBackColor = True
        Me.INFO_PROJECTitem.CustomizationFormText = "Rack Info"
        Me.INFO_PROJECTitem.ExpandButtonVisible = True
        Me.INFO_PROJECTitem.Expanded = False
        Me.INFO_PROJECTitem.GroupStyle = DevExpress.Utils.GroupStyle.Light
        Me.INFO_PROJECTitem.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.PROJNAMEitem, Me.LayoutControlItem6, Me.PROJAUTHitem, Me.LayoutControlItem8, Me.LayoutControlItem18, Me.LayoutControlItem7, Me.PROJPWDitem, Me.EmptySpaceItem4, Me.LayoutControlItem4, Me.LayoutControlItem11, Me.LayoutControlItem5, Me.EmptySpaceItem3, Me.SelectFormwareCombo, Me.LayoutControlItem12})
        Me.INFO_PROJECTitem.Location = New System.Drawing.Point(0, 31)
        Me.INFO_PROJECTitem.Name = "INFO_PROJECTitem"
        Me.INFO_PROJECTitem.Size = New System.Drawing.Size(1786, 35)
        Me.INFO_PROJECTitem.Text = "Rack Info"
        '
        'PROJNAMEitem
        '
        Me.PROJNAMEitem.AppearanceItemCaption.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.PROJNAMEitem.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PROJNAMEitem.AppearanceItemCaption.Options.UseBackColor = True
        Me.PROJNAMEitem.AppearanceItemCaption.Options.UseFont = True
        Me.PROJNAMEitem.Control = Me.txtName
        Me.PROJNAMEitem.CustomizationFormText = "Name"
        Me.PROJNAMEitem.Location = New System.Drawing.Point(0, 0)
        Me.PROJNAMEitem.Name = "PROJNAMEitem"
        Me.PROJNAMEitem.OptionsPrint.AppearanceItemControl.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.PROJNAMEitem.OptionsPrint.AppearanceItemControl.Options.UseBackColor = True
        Me.PROJNAMEitem.Size = New System.Drawing.Size(1762, 51)
        Me.PROJNAMEitem.Text = "Node name"
        Me.PROJNAMEitem.TextLocation = DevExpress.Utils.Locations.Left
        Me.PROJNAMEitem.TextSize = New System.Drawing.Size(141, 19)
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.SeparatorControl2
        Me.LayoutControlItem6.Location = New System.Drawing.Point(0, 51)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem6.Size = New System.Drawing.Size(1762, 20)
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextVisible = False
        '
        'PROJAUTHitem
        '
        Me.PROJAUTHitem.AppearanceItemCaption.BackColor = System.Drawing.SystemColors.Menu
        Me.PROJAUTHitem.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PROJAUTHitem.AppearanceItemCaption.Options.UseBackColor = True
        Me.PROJAUTHitem.AppearanceItemCaption.Options.UseFont = True
        Me.PROJAUTHitem.Control = Me.txtAuthor
        Me.PROJAUTHitem.Location = New System.Drawing.Point(0, 71)
        Me.PROJAUTHitem.Name = "PROJAUTHitem"
        Me.PROJAUTHitem.Size = New System.Drawing.Size(1762, 51)
        Me.PROJAUTHitem.Text = "Node author"
        Me.PROJAUTHitem.TextLocation = DevExpress.Utils.Locations.Left
        Me.PROJAUTHitem.TextSize = New System.Drawing.Size(141, 19)
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.Control = Me.SeparatorControl4
        Me.LayoutControlItem8.Location = New System.Drawing.Point(0, 122)
        Me.LayoutControlItem8.Name = "LayoutControlItem8"
        Me.LayoutControlItem8.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem8.Size = New System.Drawing.Size(1762, 20)
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem8.TextVisible = False
        '
        'LayoutControlItem18
        '
        Me.LayoutControlItem18.AppearanceItemCaption.BackColor = System.Drawing.SystemColors.Menu
        Me.LayoutControlItem18.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LayoutControlItem18.AppearanceItemCaption.Options.UseBackColor = True
        Me.LayoutControlItem18.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem18.Control = Me.PROJ_DATE
        Me.LayoutControlItem18.Location = New System.Drawing.Point(0, 142)
        Me.LayoutControlItem18.Name = "LayoutControlItem18"
        Me.LayoutControlItem18.Size = New System.Drawing.Size(1762, 48)
        Me.LayoutControlItem18.Text = "Date"
        Me.LayoutControlItem18.TextLocation = DevExpress.Utils.Locations.Left
        Me.LayoutControlItem18.TextSize = New System.Drawing.Size(141, 19)
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.Control = Me.SeparatorControl3
        Me.LayoutControlItem7.Location = New System.Drawing.Point(0, 190)
        Me.LayoutControlItem7.Name = "LayoutControlItem7"
        Me.LayoutControlItem7.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem7.Size = New System.Drawing.Size(1762, 20)
        Me.LayoutControlItem7.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem7.TextVisible = False
        '
        'PROJPWDitem
        '
        Me.PROJPWDitem.AppearanceItemCaption.BackColor = System.Drawing.SystemColors.Menu
        Me.PROJPWDitem.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PROJPWDitem.AppearanceItemCaption.Options.UseBackColor = True
        Me.PROJPWDitem.AppearanceItemCaption.Options.UseFont = True
        Me.PROJPWDitem.Control = Me.txtPassword
        Me.PROJPWDitem.Location = New System.Drawing.Point(0, 210)
        Me.PROJPWDitem.MinSize = New System.Drawing.Size(91, 45)
        Me.PROJPWDitem.Name = "PROJPWDitem"
        Me.PROJPWDitem.Size = New System.Drawing.Size(1713, 59)
        Me.PROJPWDitem.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.PROJPWDitem.Text = "Password:"
        Me.PROJPWDitem.TextLocation = DevExpress.Utils.Locations.Left
        Me.PROJPWDitem.TextSize = New System.Drawing.Size(141, 19)
        '
        'EmptySpaceItem4
        '
        Me.EmptySpaceItem4.AllowHotTrack = False
        Me.EmptySpaceItem4.Location = New System.Drawing.Point(1713, 210)
        Me.EmptySpaceItem4.Name = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Size = New System.Drawing.Size(49, 11)
        Me.EmptySpaceItem4.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem4.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem4.Control = Me.SimpleButton1
        Me.LayoutControlItem4.Location = New System.Drawing.Point(1713, 221)
        Me.LayoutControlItem4.MaxSize = New System.Drawing.Size(49, 0)
        Me.LayoutControlItem4.MinSize = New System.Drawing.Size(49, 45)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem4.Size = New System.Drawing.Size(49, 48)
        Me.LayoutControlItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextVisible = False
        '
        'LayoutControlItem11
        '
        Me.LayoutControlItem11.Control = Me.lblPwdHint
        Me.LayoutControlItem11.Location = New System.Drawing.Point(0, 269)
        Me.LayoutControlItem11.MaxSize = New System.Drawing.Size(0, 20)
        Me.LayoutControlItem11.MinSize = New System.Drawing.Size(4, 20)
        Me.LayoutControlItem11.Name = "LayoutControlItem11"
        Me.LayoutControlItem11.Size = New System.Drawing.Size(1762, 20)
        Me.LayoutControlItem11.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem11.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem11.TextVisible = False
        Me.LayoutControlItem11.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.SeparatorControl1
        Me.LayoutControlItem5.Location = New System.Drawing.Point(0, 289)
        Me.LayoutControlItem5.MaxSize = New System.Drawing.Size(0, 24)
        Me.LayoutControlItem5.MinSize = New System.Drawing.Size(121, 24)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem5.Size = New System.Drawing.Size(1762, 24)
        Me.LayoutControlItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextVisible = False
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(0, 381)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(1762, 10)
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'SelectFormwareCombo
        '
        Me.SelectFormwareCombo.AppearanceItemCaption.BackColor = System.Drawing.Color.Transparent
        Me.SelectFormwareCombo.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.SelectFormwareCombo.AppearanceItemCaption.Options.UseBackColor = True
        Me.SelectFormwareCombo.AppearanceItemCaption.Options.UseFont = True
        Me.SelectFormwareCombo.ContentVertAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.SelectFormwareCombo.Control = Me.firmwareVersion
        Me.SelectFormwareCombo.Location = New System.Drawing.Point(0, 313)
        Me.SelectFormwareCombo.Name = "SelectFormwareCombo"
        Me.SelectFormwareCombo.Size = New System.Drawing.Size(1762, 48)
        Me.SelectFormwareCombo.Text = "Firmware version"
        Me.SelectFormwareCombo.TextLocation = DevExpress.Utils.Locations.Left
        Me.SelectFormwareCombo.TextSize = New System.Drawing.Size(141, 19)
        '
        'LayoutControlItem12
        '
        Me.LayoutControlItem12.Control = Me.SeparatorControl6
        Me.LayoutControlItem12.Location = New System.Drawing.Point(0, 361)
        Me.LayoutControlItem12.Name = "LayoutControlItem12"
        Me.LayoutControlItem12.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem12.Size = New System.Drawing.Size(1762, 20)
        Me.LayoutControlItem12.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem12.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.AddNote
        Me.LayoutControlItem2.Location = New System.Drawing.Point(1757, 0)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(29, 31)
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(0, 0)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(1757, 31)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'SettingSinglePlant
        '
        Me.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.INFO_CONFIGLayoutControl1ConvertedLayout)
        Me.LookAndFeel.SkinName = "Comelit"
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.Name = "SettingSinglePlant"
        Me.Size = New System.Drawing.Size(1856, 1351)
        CType(Me.INFO_CONFIGLayoutControl1ConvertedLayout, System.ComponentModel.ISupportInitialize).EndInit()
        Me.INFO_CONFIGLayoutControl1ConvertedLayout.ResumeLayout(False)
        CType(Me.SeparatorControl6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.firmwareVersion.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SeparatorControl12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SeparatorControl10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SeparatorControl9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SeparatorControl5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SeparatorControl4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SeparatorControl3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SeparatorControl2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SeparatorControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PROJ_DATE.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PROJ_DATE.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AddNote.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PROJNUM_LABitem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.INFOCLIENTitem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBoxUseritem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBoxSystemitem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBoxSoftwareitem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.INFO_PROJECTitem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PROJNAMEitem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PROJAUTHitem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PROJPWDitem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SelectFormwareCombo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents txtAuthor As TextBox
    Friend WithEvents txtName As TextBox
    Friend WithEvents PROJNUM_LAB As Label
    Friend WithEvents txtPassword As TextBox
    Friend WithEvents TextBoxSystem As TextBox
    Friend WithEvents TextBoxUser As TextBox
    Friend WithEvents TextBoxSoftware As TextBox
    Friend WithEvents INFO_CONFIGLayoutControl1ConvertedLayout As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents TextBoxSoftwareitem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents TextBoxSystemitem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents INFOCLIENTitem As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents TextBoxUseritem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents PROJNUM_LABitem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents TextBoxPlant As TextBox
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SeparatorControl4 As DevExpress.XtraEditors.SeparatorControl
    Friend WithEvents SeparatorControl3 As DevExpress.XtraEditors.SeparatorControl
    Friend WithEvents SeparatorControl2 As DevExpress.XtraEditors.SeparatorControl
    Friend WithEvents SeparatorControl1 As DevExpress.XtraEditors.SeparatorControl
    Friend WithEvents SeparatorControl12 As DevExpress.XtraEditors.SeparatorControl
    Friend WithEvents SeparatorControl10 As DevExpress.XtraEditors.SeparatorControl
    Friend WithEvents SeparatorControl9 As DevExpress.XtraEditors.SeparatorControl
    Friend WithEvents SeparatorControl5 As DevExpress.XtraEditors.SeparatorControl
    Friend WithEvents LayoutControlItem9 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem14 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem13 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem16 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents PROJ_DATE As DevExpress.XtraEditors.DateEdit
    Friend WithEvents AudioConfiguration As SELROVIO.AudioConfiguration
    Friend WithEvents LayoutControlGroup2 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lblPwdHint As DevExpress.XtraEditors.LabelControl
    Friend WithEvents INFO_PROJECTitem As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents PROJNAMEitem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents PROJAUTHitem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem8 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem18 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem7 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents PROJPWDitem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem4 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem11 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents AddNote As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents SeparatorControl6 As DevExpress.XtraEditors.SeparatorControl
    Friend WithEvents firmwareVersion As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents SelectFormwareCombo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem12 As DevExpress.XtraLayout.LayoutControlItem
End Class
