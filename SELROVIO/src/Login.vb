Imports System.IO
Imports DevExpress.XtraEditors
Imports TORVEREX

''' <summary>
''' Password panel with two modes chosen by the constructor's password argument: Nothing checks a
''' project's stored password after loading it, any other value checks a rack password, and the
''' Forgot Password link starts USB-based recovery.
''' </summary>
Public Class Login
    Inherits XtraUserControl
    Implements ILocalizable

    ''' <summary>
    ''' Project file used by both the Login path and the recovery path.
    ''' </summary>
    Private info_progetto As FileInfo
    ''' <summary>
    ''' Nothing selects project mode in OK_Click; any other value is the rack password the typed
    ''' text must equal.
    ''' </summary>
    Private _password As String
    Private _plantId As Integer
    ''' <summary>
    ''' Set False on cancel, failed load and refused software type.
    ''' </summary>
    Public Result As Boolean
    ''' <summary>
    ''' Carries the project file's full path once the connected rack's UID matches a plant in the
    ''' project.
    ''' </summary>
    Public Event ForgotPasswordRequested As Action(Of String)
    ''' <summary>
    ''' When not Nothing, passed to open_xml as its extra argument.
    ''' </summary>
    Private _tempPath As String

    ''' <summary>
    ''' Only infoP is required; leaving password as Nothing gives project mode.
    ''' </summary>
    Public Sub New(infoP As FileInfo, Optional password As String = Nothing, Optional tempPath As String = Nothing, Optional plantID As Integer = 0)
        ' This call is required by the designer.
        InitializeComponent()
        info_progetto = infoP
        Localize()
        ' Relabels the buttons, caption and link whenever the culture changes, not just at
        ' construction.
        AddHandler Translator.CultureChanged, AddressOf OnCultureChanged
        AddHandler Me.Disposed, Sub(s, e) RemoveHandler Translator.CultureChanged, AddressOf OnCultureChanged
        ' Add any initialization after the InitializeComponent() call.
        _password = password
        _tempPath = tempPath
        _plantId = plantID
    End Sub

    Private Sub OnCultureChanged()
        Localize()
    End Sub

    ''' <summary>
    ''' Moves rather than copies. Each file is copied with overwrite, then deleted from the source.
    ''' An IOException is retried up to 5 times with 500 ms pauses, so a locked file costs about 2.5
    ''' s before it is left in place and logged to the console. Source directories are never
    ''' deleted.
    ''' </summary>
    Private Sub CopyDir(sourceDir As String, destDir As String)
        ' Ensure the destination directory exists
        If Not Directory.Exists(destDir) Then
            Directory.CreateDirectory(destDir)
        End If

        ' Move files from source to destination
        For Each sourceFile As String In Directory.GetFiles(sourceDir)
            Dim destFile As String = Path.Combine(destDir, Path.GetFileName(sourceFile))
            Dim retries As Integer = 0
            Dim moved As Boolean = False

            ' Other exception types are not caught and stop the whole move.
            While Not moved AndAlso retries < 5
                Try
                    File.Copy(sourceFile, destFile, True)
                    ' Deleting only after a successful copy means a failure never loses the file.
                    File.Delete(sourceFile) ' Ensures the source file is deleted once copied
                    moved = True
                Catch ex As IOException
                    Console.WriteLine("Error moving file: " & ex.Message)
                    Threading.Thread.Sleep(500) ' Wait a bit before retrying
                    retries += 1
                End Try
            End While

            If Not moved Then
                Console.WriteLine("Failed to move file: " & sourceFile)
            End If
        Next

        ' Move directories recursively
        For Each dir As String In Directory.GetDirectories(sourceDir)
            ' Recursion rebuilds the same folder tree under destDir.
            Dim destDirPath As String = Path.Combine(destDir, Path.GetFileName(dir))
            CopyDir(dir, destDirPath)
        Next
    End Sub

    ''' <summary>
    ''' The grandparent of the project file must lie under the default store path. Otherwise, for
    ''' anything but a .bpp project, the user is told the new default path.
    ''' </summary>
    Private Sub UpdatePathAfterChangingStorePath(projectType As String)
        Dim parentDir = IO.Directory.GetParent(info_progetto.DirectoryName)
        If (parentDir Is Nothing OrElse Not parentDir.FullName.StartsWith(SettingsManager.getDEFAULT_STORE_PATH)) AndAlso projectType <> "BPAUDIOPROJ" Then 'nel caso di importazione da .cev esterno
            'controllo se sta importando un cev che non sta nel percorso di default audio, exportato da buildingPro....
            FlyoutMessageHelper.Show(("Information").Localize, ("The new default path about this project is:".Localize & Environment.NewLine & String.Format("{0}", SettingsManager.getDEFAULT_STORE_PATH())), FlyoutMessageHelper.FlyoutMessageType.Error)
        End If
    End Sub

    ''' <summary>
    ''' Project mode runs these steps in order: init, folder setup, settings, logger, load, type
    ''' checks, save, then password compare. Since the password is checked last, each retry repeats
    ''' the whole load.
    ''' </summary>
    Private Sub OK_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' Runs in both modes, before either branch.
        ProjMan.pre_init()

        If _password Is Nothing Then
            ProjMan.SetupFolderProject(info_progetto)
            Dim projectType As String = "BPLOOPAUDIOPROJ"
            ' Only the .bpp extension maps to BPAUDIOPROJ; every other extension loads as
            ' BPLOOPAUDIOPROJ.
            If info_progetto.Extension = ".bpp" Then
                projectType = "BPAUDIOPROJ"
            End If
            ' GetParent returns Nothing when the project folder is a drive root. In that case the
            ' library settings are pointed at the default store path.
            If Directory.GetParent(info_progetto.DirectoryName) Is Nothing Then
                Dim legacyStorePath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\" & header.PROJECT_PARENTFOLDER 'retrocompatibility older version (before 01.00.03)
                SettingsManager.UpdateLibrarySettings(SettingsManager.getDEFAULT_STORE_PATH)
            End If
            My.Settings.Save()

            ' The logger is set up in the project's own folder before loading, so the load is
            ' logged there.
            LoggerHelper.Setup(info_progetto.DirectoryName)
            Dim ret_val
            If _tempPath Is Nothing Then
                ret_val = ProjMan.open_xml(info_progetto.FullName, projectType)
            Else
                ret_val = ProjMan.open_xml(info_progetto.FullName, projectType, _tempPath)
            End If

            ' A failed load closes the panel with code 3, before any password is asked for.
            If ProjMan.myAudio.LastLoadFailed Then
                Result = False
                RaiseEvent NotifyResult(3)
                Visible = False
                Return
            End If

            ' An EV1000 project under the OnlyEsserbus build, or a CEV project under OnlyNotifier,
            ' is refused with code 2, the same code as Cancel.
            If AppConfiguration.LoadSoftwareType = SoftwareType.OnlyEsserbus AndAlso ProjMan.get_project_info().projectType = ProjectInfoModule.ProjectType.EV1000 Then
                FlyoutMessageHelper.Show("Error", ("You couldn't open EV1000 project with bravotro version").Localize, FlyoutMessageHelper.FlyoutMessageType.Error)
                Result = False
                RaiseEvent NotifyResult(2)
                Visible = False
                Return
            ElseIf AppConfiguration.LoadSoftwareType = SoftwareType.OnlyNotifier AndAlso ProjMan.get_project_info().projectType = ProjectInfoModule.ProjectType.CEV Then
                FlyoutMessageHelper.Show("Error", ("You couldn't open CEV project with notifier version").Localize, FlyoutMessageHelper.FlyoutMessageType.Error)
                Result = False
                RaiseEvent NotifyResult(2)
                Visible = False
                Return
            End If
            UpdatePathAfterChangingStorePath(projectType)
            Dim DEFAULT_STORE_PATH = SettingsManager.getDEFAULT_STORE_PATH

            ' Saves only when open_xml returned a true value.
            If ret_val Then
                ProjMan.Save()
            End If

            ' A wrong password shows an error and raises nothing, so the panel stays open for
            ' another try.
            If PasswordTextBox.Text = ProjMan.password Then
                Visible = False
                RaiseEvent NotifyResult(1)
            Else
                FlyoutMessageHelper.Show(("Error").Localize, ("Incorrect Password, please retry").Localize, FlyoutMessageHelper.FlyoutMessageType.Error)
            End If
        Else
            ' A rack password that is set but empty is reported as a rack error, and no comparison
            ' is made.
            If _password = "" Then
                FlyoutMessageHelper.Show(("Error").Localize, ("Rack Contains Errors!").Localize, FlyoutMessageHelper.FlyoutMessageType.Error)
                Return
            End If
            ' On success both rack events fire with True; a failure fires neither.
            If (PasswordTextBox.Text = _password) Then
                Visible = False
                'per rack bravotro
                RaiseEvent RackLoginResult(True)
                RaiseEvent LockedRackLoginResult(True)
            Else
                FlyoutMessageHelper.Show(("Error").Localize, ("Incorrect Password, please retry").Localize, FlyoutMessageHelper.FlyoutMessageType.Error)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Code 2 tells the host the user backed out.
    ''' </summary>
    Private Sub Cancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Result = False
        RaiseEvent NotifyResult(2)
        Visible = False
    End Sub

    ''' <summary>
    ''' Codes seen in this class: 1 means correct project password, 2 means cancel or refused
    ''' project type, 3 means the load failed.
    ''' </summary>
    Public Event NotifyResult As Action(Of Integer)

    ''' <summary>
    ''' Raised before any USB command, so a handler can prepare the connection for this project
    ''' type.
    ''' </summary>
    Public Event UsbInitRequested(projectType As ProjectInfoModule.ProjectType)

    Public Event RackLoginResult(success As Boolean) 'per rack bravotro
    Public Event LockedRackLoginResult(success As Boolean)

    Private Sub SimpleButton1_MouseHover(sender As Object, e As EventArgs) Handles SimpleButton1.MouseHover
        PasswordTextBox.PasswordChar = ""
    End Sub

    ''' <summary>
    ''' Restores the asterisk mask whatever the hover handler set.
    ''' </summary>
    Private Sub SimpleButton1_MouseLeave(sender As Object, e As EventArgs) Handles SimpleButton1.MouseLeave
        PasswordTextBox.PasswordChar = "*"
    End Sub

    ''' <summary>
    ''' The link text set here replaces the designer's "Forgot Password?".
    ''' </summary>
    Public Sub Localize() Implements ILocalizable.Localize
        btnCancel.Text = ("Cancel").Localize
        btnOk.Text = ("Login").Localize
        PasswordTextBoxitem.Text = ("Password").Localize
        link.Text = ("Forgot password").Localize
    End Sub

    ''' <summary>
    ''' Enter anywhere in the control acts as Login. Returning True keeps the key from reaching the
    ''' focused control.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If keyData = Windows.Forms.Keys.Enter Then
            btnOk.PerformClick()
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' Stops users rearranging the layout at run time.
    ''' </summary>
    Private Sub Login_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PWD_CFGLayoutControl1ConvertedLayout.AllowCustomization = False
    End Sub

    ''' <summary>
    ''' Builds the list of plants that recovery can match a rack against.
    ''' </summary>
    Private Function RetrievePlantsWithUID() As List(Of plant.tPLANT)
        Dim plants As New List(Of plant.tPLANT) From {}
        ' Always reads under the BPLOOPAUDIOPROJ root, whatever the project's extension.
        Dim plantNode = Funzioni.ProjMan.open_raw_project(info_progetto.FullName)(("BPLOOPAUDIOPROJ"))(("Architecture"))(("PLANT"))
        For Each node As Xml.XmlNode In plantNode.ChildNodes
            Dim plantNameNode = node.SelectSingleNode(("PLANT_NAME"))
            ' The plant id comes from the element name, e.g. PLANT_3 gives 3. If the rest is not a
            ' number, TryParse leaves 0.
            Dim plantIdStr As String = node.Name.Replace(("PLANT_"), "")
            Dim plantId As Int32
            Int32.TryParse(plantIdStr, plantId)
            Dim rackUIDNode = node.SelectSingleNode(("RACK_UID"))
            Dim plant_name = If(plantNameNode IsNot Nothing, plantNameNode.InnerText, "")
            Dim rack_uid = If(rackUIDNode IsNot Nothing, rackUIDNode.InnerText, "")
            Dim ruid As UInt32
            ' A plant is kept only with a non-empty name and a UID that parses as UInt32. For
            ' example, PLANT_NAME "Hall" with RACK_UID "4096" becomes Id 3 and RackUID 4096, while
            ' RACK_UID "abc" is skipped.
            If rack_uid IsNot Nothing AndAlso plant_name IsNot Nothing AndAlso Not String.IsNullOrEmpty(rack_uid) AndAlso Not String.IsNullOrEmpty(plant_name) AndAlso UInt32.TryParse(rackUIDNode.InnerText, ruid) Then
                Dim pPlant As New plant.tPLANT
                pPlant.RackUID = ruid
                pPlant.Id = plantId
                pPlant.SetName(plant_name)
                plants.Add(pPlant)
            End If
        Next

        Return plants
    End Function

    ''' <summary>
    ''' Recovery first confirms a rack answers over USB, then reads its UID and compares it with the
    ''' project's plants.
    ''' </summary>
    Private Async Sub link_Click(sender As Object, e As EventArgs) Handles link.Click
        Dim rackUID As UInt32
        Dim plants As List(Of plant.tPLANT) = RetrievePlantsWithUID()
        Dim projectType As ProjectInfoModule.ProjectType = Funzioni.ProjMan.loadTypeProject(info_progetto.FullName)

        RaiseEvent UsbInitRequested(projectType)

        ' CMD_GET_INFO_PROD is used only as a presence probe. It is tried up to three times: now,
        ' after 100 ms, and after the connect message.
        Dim usb_connected As Boolean = (Funzioni.UsbManager.send_to_usb(USB_LIB.USB_CTL.USB_CMD.CMD_GET_INFO_PROD) = USB_LIB.USB_CTL.USB_RX_STATE.EVERYTHING_OK)
        If Not usb_connected Then
            Await Task.Delay(100)
            usb_connected = (Funzioni.UsbManager.send_to_usb(USB_LIB.USB_CTL.USB_CMD.CMD_GET_INFO_PROD) = USB_LIB.USB_CTL.USB_RX_STATE.EVERYTHING_OK)
        End If
        If Not usb_connected Then
            FlyoutMessageHelper.Show(("Info").Localize, "Please connect to rack Level 3 and try again.", FlyoutMessageHelper.FlyoutMessageType.Error)


            ' If this third probe fails, the user sees the plant names the project knows, so they
            ' can pick the right rack.
            usb_connected = (Funzioni.UsbManager.send_to_usb(USB_LIB.USB_CTL.USB_CMD.CMD_GET_INFO_PROD) = USB_LIB.USB_CTL.USB_RX_STATE.EVERYTHING_OK)

            If Not usb_connected Then
                Dim availableRacks = String.Join(" - ", plants.Select(Function(p) p.GetName()))
                Dim str = "Unable to recover password. Please connect to a rack."
                If Not String.IsNullOrEmpty(availableRacks) Then
                    str &= Environment.NewLine & Environment.NewLine & "Available racks: " & availableRacks
                End If
                FlyoutMessageHelper.Show(("Error").Localize, (str).Localize, FlyoutMessageHelper.FlyoutMessageType.Error)
                Return

            End If

        End If

        ' The rack's UID is read from the first four bytes of the reply buffer.
        If Funzioni.UsbManager.send_to_usb(USB_LIB.USB_CTL.USB_CMD.CMD_GET_NEXT_ADDRESS) = USB_LIB.USB_CTL.USB_RX_STATE.EVERYTHING_OK Then
            rackUID = BitConverter.ToUInt32(Funzioni.UsbManager.get_usb_rx_data(), 0)
            Dim found As Boolean = False

            For Each plant In plants
                If rackUID = plant.RackUID Then
                    ' A plant whose RACK_UID is 0 still counts as found, but no recovery event is
                    ' raised and no message is shown.
                    If rackUID > 0 Then
                        RaiseEvent ForgotPasswordRequested(info_progetto.FullName)
                    End If
                    found = True
                    Exit For
                End If
            Next

            ' Names the racks that would match. If the project lists none, only "Wrong plant." is
            ' shown.
            If Not found Then
                If plants.Count > 0 Then
                    Dim availableRacks = String.Join(" - ", plants.Select(Function(p) p.GetName()))
                    FlyoutMessageHelper.Show(("Error").Localize, "Wrong Rack. Please connect to one of the following racks: " & availableRacks, FlyoutMessageHelper.FlyoutMessageType.Error)
                Else
                    FlyoutMessageHelper.Show(("Error").Localize, ("Wrong plant.").Localize, FlyoutMessageHelper.FlyoutMessageType.Error)
                End If
            End If
        Else
            FlyoutMessageHelper.Show(("Error").Localize, ("Contact technical assistance.").Localize, FlyoutMessageHelper.FlyoutMessageType.Error)
        End If
    End Sub
End Class
