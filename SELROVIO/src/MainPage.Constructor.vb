' Sets up the main window according to the configured software type and forwards USB device
' notifications to the project's USB manager. The constructor applies the strict EN54 priority,
' builds the designer controls, localizes them and hides or collapses the panels and buttons that
' start inactive. It then chooses the logo, window icon, version caption and button visibility
' from the software type (0, 1 or any other value). The logo is resized to a fixed width, and
' AlignLabelUnderImage puts the version label under it, both at startup and on every resize. The
' four USB handlers do nothing while no USB manager exists.
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Navigation
Imports DevExpress.XtraEditors
Imports SELROVIO.Translations


Partial Public Class MainPage : Inherits DevExpress.XtraBars.FluentDesignSystem.FluentDesignForm

    Friend WithEvents LayoutControlBtnSave As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlBtnDiscard As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents ComponentTreeList As ComponentsTreeList
    Friend WithEvents LayoutControlTreeList As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlMenu As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btnSaveAs As AccordionControlElement
    Friend WithEvents btnHome As AccordionControlElement
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents AccordionContentContainer1 As Navigation.AccordionContentContainer
    Friend WithEvents AppSettings As Navigation.AccordionControlElement
    Friend WithEvents btnLanguage As Navigation.AccordionControlElement
    Friend WithEvents ChangeStoreFolder As Navigation.AccordionControlElement
    Friend WithEvents languageCmb As ComboBoxEdit
    Friend WithEvents Label1 As Label
    Friend WithEvents tbnReboot As Navigation.AccordionControlElement
    Friend WithEvents PictureEdit1 As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents tbtnCopyZone As AccordionControlElement
    Friend WithEvents SplitterItem1 As DevExpress.XtraLayout.SplitterItem
    Friend WithEvents defaultSetting_btn As AccordionControlElement
    Friend WithEvents HelpButton As AccordionControlElement
    Friend WithEvents lblVersion As LabelControl
    Friend WithEvents tbtnLoadProject As AccordionControlElement
    Friend WithEvents AudioRepoMZV2 As AccordionControlElement
    Friend WithEvents AutoSaveBtn As AccordionControlElement
    Friend WithEvents InfoButton As AccordionControlElement

    Private IsBPP As Object = False
    Private gitVersion As String = String.Empty
    Private isDeletingComponent As Boolean = False
    Private WithEvents TimerResources As New Timer()
    Private lastUsbAlertState As Boolean? = Nothing
    Private _tempSDPathQueue As New Queue(Of TORVEREX.Types.WaveRepoInfo)()
    Private _isDownloading As Boolean = False

    Public Event ProjectOpened As ProjectOpenedEventHandler

    Public Sub New()
        ' The default priority is changed before InitializeComponent, so anything built during
        ' form construction already sees the EN54 value of 10.
        If TORVEREX.Funzioni.ProjMan.get_project_info().strictEN54 Then
            TORVEREX.header.PRIORITY_DEFAULT = 10
        End If
        InitializeComponent()
        SelrovioEvents_Localize_Page()
        TORVEREX.AlertHelper.SetForm(Me)
        btnReadSystem.Visible = False
        Plant.Expanded = False
        Tool.Expanded = False
        Usb.Expanded = False
        Usb.Enabled = False
        LayoutControlMainPage.AutoScroll = False
        ' The assembly that holds the AlroRia type is registered with the skin manager before the
        ' "Comelit" skin is requested, so the skin name can be resolved when the menu applies it.
        Dim skinAssembly As System.Reflection.Assembly = GetType(DevExpress.UserSkins.AlroRia).Assembly
        DevExpress.Skins.SkinManager.Default.RegisterAssembly(skinAssembly)
        MenuControl.LookAndFeel.SkinName = "Comelit"
        MenuControl.LookAndFeel.UseDefaultLookAndFeel = False
        LayoutControlTreeList.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        update(False)
        LayoutControlBtnSave.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        LayoutControlBtnDiscard.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        InitializeLanguageComboBox()
        AddHandler TORVEREX.Translator.CultureChanged, AddressOf OnCultureChanged
        Dim targetWidth As Integer
        ' Type 0 gets a wider logo (350 px) than types 1 and other values (150 px); the width
        ' feeds the resize below.
        If TORVEREX.AppConfiguration.LoadSoftwareType() = 0 Then
            PictureEdit1.Image = My.Resources.GlobalResources.Logo_COMELIT_completo_dark
            targetWidth = 350
        ElseIf TORVEREX.AppConfiguration.LoadSoftwareType() = 1 Then
            PictureEdit1.Image = My.Resources.GlobalResources.blueprint
            targetWidth = 150
        Else
            PictureEdit1.Image = My.Resources.GlobalResources.img_notifier
            targetWidth = 150
        End If
        PictureEdit1.Properties.Padding = New Padding(0)
        Dim originalImage As Image = PictureEdit1.Image
        ' The height keeps the image's aspect ratio, e.g. a 700x200 source gives a ratio of 3.5
        ' and, at width 350, a height of CInt(350 / 3.5) = 100. A source with zero height would
        ' make the ratio infinite.
        Dim aspectRatio As Double = originalImage.Width / originalImage.Height
        Dim targetHeight As Integer = CInt(targetWidth / aspectRatio)
        Dim resizedImage As New Bitmap(originalImage, targetWidth, targetHeight)
        PictureEdit1.Image = resizedImage
        ' With Clip the bitmap is drawn at its own size rather than scaled, so the resized pixel
        ' size is what AlignLabelUnderImage measures.
        PictureEdit1.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Clip
        lblVersion.AutoSize = True
        Dim assemblyVersion As Version = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version
        ' Only Major.Minor.Build are shown; the revision part of the assembly version is dropped.
        Dim versionText As String = String.Format("{0}.{1}.{2}", assemblyVersion.Major, assemblyVersion.Minor, assemblyVersion.Build)
        If TORVEREX.AppConfiguration.LoadSoftwareType() = 0 Then
            lblVersion.Text = "Voice Manager " & versionText
            HelpButton.Visible = True
        ElseIf TORVEREX.AppConfiguration.LoadSoftwareType() = 1 Then
            lblVersion.Text = "Safe Sound Manager " & versionText
            HelpButton.Visible = False
        Else
            lblVersion.Text = "Noti Sound Manager " & versionText
            HelpButton.Visible = False
        End If
        ' This runs after the caption is set, because AutoSize makes the label's width depend on
        ' its text, and that width is used to centre the label.
        AlignLabelUnderImage()
        AddHandler Me.Resize, AddressOf OnFormResize
        ' This is read once at construction and kept for later use by the form.
        gitVersion = GetGitVersion()
        AddHandler TORVEREX.SdCardHelperEvents.BlpFileExtracted, AddressOf OnBlpExtractedFromZip
        If TORVEREX.AppConfiguration.LoadSoftwareType() = 0 Then
            defaultSetting_btn.Visible = False
            MyBase.IconOptions.Icon = Nothing
            MyBase.IconOptions.Icon = My.Resources.GlobalResources.voice_manager
        ElseIf TORVEREX.AppConfiguration.LoadSoftwareType() = 1 Then
            defaultSetting_btn.Visible = True
            MyBase.IconOptions.Icon = Nothing
            MyBase.IconOptions.Icon = My.Resources.GlobalResources.blueprint1
        Else
            defaultSetting_btn.Visible = True
            MyBase.IconOptions.Icon = Nothing
            MyBase.IconOptions.Icon = My.Resources.GlobalResources.notifier
        End If
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Each of these forwarders passes the device handle to the USB manager's USB object. An event
    ''' that arrives before the manager exists is dropped.
    ''' </summary>
    Public Sub OnPlugged(pHandle As Integer)
        If TORVEREX.Funzioni.UsbManager IsNot Nothing Then
            TORVEREX.Funzioni.UsbManager.USB.OnPlugged(pHandle)
        End If
    End Sub

    Public Sub OnUnplugged(pHandle As Integer)
        If TORVEREX.Funzioni.UsbManager IsNot Nothing Then
            TORVEREX.Funzioni.UsbManager.USB.OnUnplugged(pHandle)
        End If
    End Sub

    Public Sub OnChanged()
        If TORVEREX.Funzioni.UsbManager IsNot Nothing Then
            TORVEREX.Funzioni.UsbManager.USB.OnChanged()
        End If
    End Sub

    Public Sub OnRead(pHandle As Integer)
        If TORVEREX.Funzioni.UsbManager IsNot Nothing Then
            TORVEREX.Funzioni.UsbManager.USB.OnRead(pHandle)
        End If
    End Sub

    ''' <summary>
    ''' This returns the ProductVersion of the entry assembly's file. If reading it throws, the
    ''' message goes to the console and an empty string is returned.
    ''' </summary>
    Public Shared Function GetGitVersion() As String
        Dim version As String = String.Empty
        Try
            version = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetEntryAssembly().Location).ProductVersion
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
        Return version
    End Function

    Private Sub OnFormResize(sender As Object, e As EventArgs)
        AlignLabelUnderImage()
    End Sub

    ''' <summary>
    ''' The label is centred horizontally under the image and placed 15 px below it, assuming the
    ''' image is centred in the box. For example, a 400x200 box, a 350x100 image and a 120 px label
    ''' give offsets of 25 and 50, Left = box Left + 25 + 115 and Top = box Top + 50 + 100 + 15.
    ''' Integer division (\) truncates odd remainders. An image larger than the box gives negative
    ''' offsets.
    ''' </summary>
    Private Sub AlignLabelUnderImage()
        If PictureEdit1 IsNot Nothing AndAlso PictureEdit1.Image IsNot Nothing Then
            Dim img As Image = PictureEdit1.Image
            Dim boxWidth As Integer = PictureEdit1.Width
            Dim boxHeight As Integer = PictureEdit1.Height
            Dim imgWidth As Integer = img.Width
            Dim imgHeight As Integer = img.Height
            Dim offsetX As Integer = (boxWidth - imgWidth) \ 2
            Dim offsetY As Integer = (boxHeight - imgHeight) \ 2
            lblVersion.Left = PictureEdit1.Left + offsetX + (imgWidth - lblVersion.Width) \ 2
            lblVersion.Top = PictureEdit1.Top + offsetY + imgHeight + 15
        End If
    End Sub

End Class
