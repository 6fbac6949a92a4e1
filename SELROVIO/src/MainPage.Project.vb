Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports DevExpress.Utils
Imports DevExpress.XtraBars.Navigation
Imports DevExpress.XtraEditors
Imports TORVEREX
Imports TORVEREX.CultureManager
Imports TORVEREX.Costanti
Imports TORVEREX.Funzioni
Imports TORVEREX.plant
Imports TORVEREX.projectmanager
Imports TORVEREX.USB_IO

Partial Public Class MainPage
    Inherits DevExpress.XtraBars.FluentDesignSystem.FluentDesignForm
    Implements ILocalizable, ISettingsUpdater 'interface for language find in cultureManager class

    '--resource manager

    ''' <summary>
    ''' set_hw_cfg loads the hardware configuration ini and maps its first five entries, by
    ''' position, to the line test window, fail threshold, line voltage, voltage delta and load
    ''' delta. It stores the result as the project manager's default settings. A file with fewer
    ''' than five entries or a non-numeric value throws here, and the exception goes to the caller.
    ''' It is called after a project is created or opened, just before the USB connection is set up.
    ''' </summary>
    Public Sub set_hw_cfg()
        Dim Filename As String = header.HW_CFGFILE
        Dim TheFile As New FileIni(Filename)
        Dim appo_list As Gruppo = TheFile.Carica
        Dim temp_settings As ZacModule.ZacSettings

        temp_settings.line_test_window = CInt(appo_list(0).Valore)
        temp_settings.line_fail_threshold = CInt(appo_list(1).Valore)
        temp_settings.line_v = CInt(appo_list(2).Valore)
        temp_settings.delta_v = CInt(appo_list(3).Valore)
        temp_settings.delta_load = CInt(appo_list(4).Valore)

        ProjMan.set_default_zac_settings(temp_settings)


    End Sub

    '-------------------
    ' set usb
    '-------------------
    Private Sub OnEn54changed(EN54Value As Boolean)
        ' The EN54 value itself is not used. Any change simply rebuilds the tree for the current
        ' project name.
        ComponentTreeList.Populate(ProjMan.get_project_info().projname)
    End Sub

    ''' <summary>
    ''' ReleaseUsb disposes the current USB manager and detaches OnUsbActive, so the old instance
    ''' can no longer change the Usb menu. Any exception from this is ignored.
    ''' </summary>
    Private Sub ReleaseUsb()
        If UsbManager IsNot Nothing Then
            Try
                UsbManager.Dispose()
                RemoveHandler UsbManager.updateStatus, AddressOf OnUsbActive
            Catch ex As Exception

            Finally
                ' The field is cleared in Finally, so even when Dispose throws, the next setUsb
                ' starts from a fresh instance.
                UsbManager = Nothing
            End Try
        End If
    End Sub

    ''' <summary>
    ''' setUsb always replaces the USB manager: it releases the old one, creates a new one, hooks
    ''' the status event, initialises it for the project type and connects. Called without an
    ''' argument, as after creating or opening a project, it uses BLUEPRINT.
    ''' </summary>
    Private Sub setUsb(Optional typeProject As TORVEREX.ProjectInfoModule.ProjectType = TORVEREX.ProjectInfoModule.ProjectType.BLUEPRINT)

        ReleaseUsb()

        UsbManager = New TORVEREX.USB_IO()
        ' The handler is attached before InitUsb and connect, so status events raised while
        ' connecting already reach OnUsbActive.
        AddHandler UsbManager.updateStatus, AddressOf OnUsbActive

        UsbHelper.InitUsb(UsbManager, typeProject)

        UsbManager.connect(Me)

        ' This blocks the UI thread for 200 ms. Then the connection state is reported once
        ' explicitly, so the Usb menu is correct even if no status event fired. A failure reading
        ' the state is ignored and leaves the menu unchanged.
        Threading.Thread.Sleep(200)
        Try
            If (UsbManager.IsConnected) Then
                OnUsbActive(True)
            Else
                OnUsbActive(False)
            End If
        Catch ex As Exception


        End Try


    End Sub

    ''' <summary>
    ''' OnUsbActive can be raised by the USB manager off the UI thread. Because it touches controls,
    ''' it re-invokes itself on the form's thread, and Invoke waits until that call finishes.
    ''' </summary>
    Private Sub OnUsbActive(stat As Boolean)
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of Boolean)(AddressOf OnUsbActive), stat)
        Else
            ' Enabled, Expanded and child visibility all follow stat. This mirrors how update
            ' hides the same elements when commands are disabled.
            Usb.Enabled = stat
            Usb.Expanded = stat
            For Each element As AccordionControlElement In Usb.Elements
                element.Visible = stat
            Next
            Me.Refresh()

            ' Mostra l'alert solo se lo stato è cambiato
            If Not lastUsbAlertState.HasValue OrElse lastUsbAlertState.Value <> stat Then
                lastUsbAlertState = stat
                AlertHelper.Show("Information", If(stat, "Device Found".Localize(), "Device Not Found".Localize()), True, False)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Each tick samples the process's GDI object count and private memory. "/" is floating
    ''' division and the Long assignment rounds the result. For example, 735,000,000 bytes / 1024 /
    ''' 1024 = 700.95, which rounds to 701, exceeds 700 and triggers the limit handling. 734,003,200
    ''' bytes gives exactly 700 and does not.
    ''' </summary>
    Private Sub TimerResources_Tick(sender As Object, e As EventArgs) Handles TimerResources.Tick


        Dim handleCount As Integer = GDIHelper.GetGdiObjectsCount(Process.GetCurrentProcess())
        Dim memoryUsage As Long = Process.GetCurrentProcess().PrivateMemorySize64 / 1024 / 1024 ' MB


        ' If the resources exceed the threshold, handle the situation

        If handleCount > 9900 Then
            HandleResourceLimit()
            Return
        End If
        If memoryUsage > 700 Then
            HandleResourceLimit()
            Return
        End If
    End Sub

    ''' <summary>
    ''' HandleResourceLimit saves the project to its current location first, so work is written
    ''' before the process ends. It then stops the timer, shows the message, starts a new instance
    ''' of the same executable and exits with code 0. If any step throws, including the save, the
    ''' process is killed immediately.
    ''' </summary>
    Private Sub HandleResourceLimit()
        Try
            ProjMan.Save("")
            TimerResources.Stop()
            TORVEREX.FlyoutMessageHelper.Show("Error", "Resources are low.Please restart The application.".Localize(), FlyoutMessageHelper.FlyoutMessageType.Info)

            Process.Start(Application.ExecutablePath)
            Environment.Exit(0)
        Catch ex As Exception
            Process.GetCurrentProcess().Kill()
        End Try
    End Sub


    ''' <summary>
    ''' This is called through ILocalizable when the culture changes, and it re-runs Localize on the
    ''' form.
    ''' </summary>
    Private Sub OnCultureChanged()
        SelrovioEvents_Localize_Page()
    End Sub

    ''' <summary>
    ''' btnNew_Click clears alerts, disables the home button and project commands, and empties and
    ''' hides the tree. It then shows the NewProject form docked at the top, with Save and Discard
    ''' visible. The outcome of the form arrives later in OnNewProjectNotifyResult. Errors are
    ''' logged and shown as a flyout.
    ''' </summary>
    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        If SaveBeforeCloseProject() Then
            Return 'user skip
        End If
        Try
            AlertHelper.ResetAlerts()

            btnHome.Enabled = False
            update(False)

            LayoutControlTreeList.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

            ComponentTreeList.TreeList.Nodes.Clear()

            Me._currentControl = Nothing
            Me._currentControl = New NewProject(Nothing, True, False)
            ' The handler is attached before the form is shown, so its Ok or Cancel result is
            ' routed to OnNewProjectNotifyResult.
            AddHandler DirectCast(Me._currentControl, NewProject).NotifyResult, AddressOf Me.OnNewProjectNotifyResult
            Me.PanelControlSettings.Controls.Clear()
            Me.PanelControlSettings.Controls.Add(Me._currentControl)
            Me._currentControl.Dock = DockStyle.Top

            LayoutControlBtnSave.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            LayoutControlBtnDiscard.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

        Catch ex As Exception
            LoggerHelper.LogError("An error occurred in btnNew_Click: " & ex.Message)
            FlyoutMessageHelper.Show("An error occurred", "An error occurred while creating a new project. Please try again later.", FlyoutMessageHelper.FlyoutMessageType.Info)
        End Try
    End Sub

    ''' <summary>
    ''' update toggles all project commands at once. Disabling also collapses and hides the Usb
    ''' menu, because Tool is then disabled. Enabling leaves Usb as it was; only OnUsbActive turns
    ''' it back on.
    ''' </summary>
    Private Sub update(isEnabled As Boolean)
        Plant.Enabled = isEnabled
        Tool.Enabled = isEnabled
        btnSave.Enabled = isEnabled
        tbtnComp.Enabled = isEnabled
        btnSaveAs.Enabled = isEnabled
        If Not Tool.Enabled Then
            Usb.Enabled = False
            Usb.Expanded = False
            For Each element As AccordionControlElement In Usb.Elements
                element.Visible = False
            Next
        End If

    End Sub

    ''' <summary>
    ''' OnNewProjectNotifyResult has three branches. Ok builds and saves the new project and
    ''' connects USB. Cancel rebuilds the home screen with logo and version. Any other result
    ''' returns to the tree only when plants already exist.
    ''' </summary>
    Private Sub OnNewProjectNotifyResult(obj As ViewResult)
        Try
            btnHome.Enabled = False
            If obj = ViewResult.Ok Then
                btnSaveSettings.Enabled = False
                ' While the project is being built, the save button is disabled and a progress
                ' panel is shown. Both are restored at the end of the Ok branch.
                OverlayHelper.ShowProgressPanel(Me)

                Dim temp As ProjectInfoModule.tINFO = DirectCast(Me._currentControl, NewProject).getINFO()
                ProjMan.set_project_info(temp)
                ' The entered info becomes the project info, and the project is set up with a
                ' fixed type tag. SaveAsPath is then cleared, so later saves go to the default
                ' store.
                ProjMan.setup_project(temp, "BPLOOPAUDIOPROJ")
                ProjMan.SaveAsPath = Nothing

                ' The project folder is the default store path plus the project name. For example,
                ' store C:\Store and name Hall give the folder C:\Store\Hall.
                Dim destFilePath As String = Path.Combine(SettingsManager.getDEFAULT_STORE_PATH(), temp.projname)
                ProjMan.SetupFolderProject(New DirectoryInfo(destFilePath))

                addRack()
                ' This remembers the current projectFILE as the file of the project just created.
                Me._tempInfoProj = projectFILE
                ComponentTreeList.Populate(temp.projname)
                update(True)
                LayoutControlTreeList.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                ' The project is saved before the hardware configuration is loaded and USB is
                ' opened. ProjectOpened is raised only after all of these steps.
                ProjMan.Save("")
                set_hw_cfg()
                setUsb()

                RaiseEvent ProjectOpened()
                OverlayHelper.CloseProgressPanel()
                btnSaveSettings.Enabled = True
            ElseIf obj = ViewResult.Cancel Then

                ' On Cancel the home screen is rebuilt. The picture is chosen by software type and
                ' scaled to a target width, and a version label is laid over it.
                Me.PanelControlSettings.Controls.Clear()
                PictureEdit1.Controls.Clear()

                Dim imageWidth As Integer
                Dim oldImage As System.Drawing.Image = PictureEdit1.Image
                ' Software type 0 uses a 350 px target width; types 1 and any other value use 150
                ' px.
                If TORVEREX.AppConfiguration.LoadSoftwareType() = 0 Then

                    PictureEdit1.Image = My.Resources.GlobalResources.Logo_BRAVOTRO_completo_dark
                    imageWidth = 350
                ElseIf TORVEREX.AppConfiguration.LoadSoftwareType() = 1 Then
                    PictureEdit1.Image = My.Resources.GlobalResources.blueprint
                    imageWidth = 150
                Else
                    PictureEdit1.Image = My.Resources.GlobalResources.img_notifier
                    imageWidth = 150

                End If
                PictureEdit1.Properties.Padding = New Padding(0)
                Dim img As System.Drawing.Image = PictureEdit1.Image
                ' The height is scaled to keep the aspect ratio. For example, a 1000×400 image
                ' gives widthFactor 2.5, and a 350 px width gives a 350×140 bitmap.
                Dim widthFactor As Double = CDbl(img.Width) / CDbl(img.Height)
                Dim newHeight As Integer = CInt(imageWidth / widthFactor)
                Dim bmp As Bitmap = New Bitmap(img, imageWidth, newHeight)
                PictureEdit1.Image = bmp
                img.Dispose()
                If oldImage IsNot Nothing AndAlso oldImage IsNot img Then oldImage.Dispose()
                ' Clip shows the scaled bitmap at its own size, without stretching it again.
                PictureEdit1.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Clip

                Me.PanelControlSettings.Controls.Add(PictureEdit1)

                ' A new label replaces the field on every Cancel. The previous one was a child of
                ' PictureEdit1 and was removed by its Controls.Clear above.
                If lblVersion IsNot Nothing Then lblVersion.Dispose()
                lblVersion = New LabelControl()
                Dim productVersion As Version = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version
                Dim simplifiedVersion As String = $"{productVersion.Major}.{productVersion.Minor}.{productVersion.Build}"
                If TORVEREX.AppConfiguration.LoadSoftwareType() = 0 Then

                    lblVersion.Text = "Voice Manager " & simplifiedVersion


                ElseIf TORVEREX.AppConfiguration.LoadSoftwareType() = 1 Then

                    lblVersion.Text = "Safe Sound Manager " & simplifiedVersion

                Else

                    lblVersion.Text = "Noti Sound Manager " & simplifiedVersion

                End If


                lblVersion.Appearance.Font = New Font(lblVersion.Appearance.Font, FontStyle.Bold)
                ' This 24 pt bold Tahoma font replaces the bold appearance font set just above. It
                ' is also the font MeasureString uses below.
                lblVersion.Font = New Font("Tahoma", 24, FontStyle.Bold)
                lblVersion.Appearance.ForeColor = Color.FromArgb(28, 31, 43) ' Colore #1C1F2B
                lblVersion.BackColor = Color.Transparent
                lblVersion.Appearance.TextOptions.HAlignment = HorzAlignment.Center
                lblVersion.Appearance.TextOptions.VAlignment = VertAlignment.Center
                lblVersion.AutoSizeMode = LabelAutoSizeMode.None

                ' The text is measured on a throwaway 1×1 bitmap's Graphics, and 20 px is added to
                ' each dimension. For example, text measuring 240×38 gives a 260×58 label.
                Using measureBmp As New Bitmap(1, 1), gfx As Graphics = Graphics.FromImage(measureBmp) ' Crea un'immagine fittizia per misurare
                    Dim textSize As SizeF = gfx.MeasureString(lblVersion.Text, lblVersion.Font) ' Misura il testo
                    Dim textPadding As Integer = 20 ' Aggiungi del padding per garantire che il testo non tocchi i bordi
                    lblVersion.Size = New Size(CInt(textSize.Width) + textPadding, CInt(textSize.Height) + textPadding)
                End Using
                lblVersion.Parent = PictureEdit1
                ' The label starts horizontally centred and 70 px above the picture's bottom edge.
                ' For example, a 400 px wide picture and a 260 px label give x = 70.
                lblVersion.Location = New Point((PictureEdit1.Width - lblVersion.Width) \ 2, PictureEdit1.Height - 70) ' Centra orizzontalmente
                lblVersion.BringToFront()


                LayoutControlTreeList.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

                LayoutControlBtnSave.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                LayoutControlBtnDiscard.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                AlignLabelUnderImage()



            Else
                ' For any other result, the tree view is restored by changeToTree only when the
                ' project already has plants.
                If ProjMan.get_plant_count() > 0 Then
                    changeToTree()
                    update(True)

                Else
                    update(False)
                End If
                LayoutControlBtnSave.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                LayoutControlBtnDiscard.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

            End If
        Catch ex As Exception
            LoggerHelper.LogError("Error handling project operation: " & ex.Message)
            If obj = ViewResult.Ok Then
                OverlayHelper.CloseProgressPanel()
                btnSaveSettings.Enabled = True
            End If
            Dim msg = "An error occurred while processing the project."
            FlyoutMessageHelper.Show("Error", msg, FlyoutMessageHelper.FlyoutMessageType.Info)

        End Try
    End Sub

    ''' <summary>
    ''' OnLoginNotifyResult handles Ok by reading the project name and plant list from the project
    ''' manager, so these must already be loaded when Ok arrives. It then shows the tree and the
    ''' buttons, sets plant locks, and follows the same order as project creation: tree, commands,
    ''' hardware configuration, USB, and then ProjectOpened.
    ''' </summary>
    Private Sub OnLoginNotifyResult(obj As ViewResult)
        If obj = ViewResult.Ok Then
            ' Carica il progetto

            'definisci il percorso di quel progetto

            Dim defaultStorePath = SettingsManager.getDEFAULT_STORE_PATH()
            Dim destFilePath As String = Path.Combine(defaultStorePath, ProjMan.get_project_info().projname)
            ProjMan.SaveAsPath = Nothing
            btnHome.Enabled = False
            Me._currentControl = Nothing
            Refresh()

            LayoutControlTreeList.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

            LayoutControlBtnSave.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            LayoutControlBtnDiscard.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always


            ' A plant gets SetLock(False) only when it has its own non-empty password that differs
            ' from the project's; otherwise it gets SetLock(True). For example, project password X
            ' and plant password Y give False, while a plant password of "" or X gives True.
            Dim plant_l = ProjMan.get_plant_list()
            For i = 0 To plant_l.Count - 1

                Dim p As plant.tPLANT = (plant_l(i))
                Dim item_i As New TORVEREX.ProjectInfoModule.tINFO
                item_i = CType(p, plant.tPLANT).GetInfo
                If (Not String.IsNullOrEmpty(item_i.Password) AndAlso item_i.Password <> ProjMan.myAudio.INFO.Password) Then
                    CType(p, plant.tPLANT).SetLock(False)
                Else
                    CType(p, plant.tPLANT).SetLock(True)
                End If
                ' Writing p back keeps the change in the list even if tPLANT is a value type, in
                ' which case p is only a copy.
                plant_l(i) = CType(p, plant.tPLANT)
            Next

            ComponentTreeList.Populate("")
            update(True)
            set_hw_cfg()
            setUsb()
            ComponentTreeList.Refresh()
            RaiseEvent ProjectOpened()

        Else
            ' Every non-Ok result hides the tree and the buttons. Only OpenFailed also clears the
            ' panel and reopens the file dialog so another file can be chosen; other results leave
            ' the Login control where it is.
            LayoutControlTreeList.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            LayoutControlBtnSave.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            LayoutControlBtnDiscard.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            If obj = ViewResult.OpenFailed Then
                Me.PanelControlSettings.Controls.Clear()
                Me._currentControl = Nothing
                PromptOpenProject()
            End If

        End If

    End Sub

    Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click
        PromptOpenProject()

    End Sub

    ''' <summary>
    ''' PromptOpenProject offers .blp and .bpp files, starting in the default store folder. Once a
    ''' file is chosen, it shows a fill-docked Login control for that file. The login result goes to
    ''' OnLoginNotifyResult, and USB requests go to setUsb through OnUsbInitRequested. Errors are
    ''' logged and shown as a flyout.
    ''' </summary>
    Private Sub PromptOpenProject()
        Try
            AlertHelper.ResetAlerts()
            Dim openFileDlg As New OpenFileDialog
            openFileDlg.DefaultExt = ".blp;.bpp"
            openFileDlg.Filter = "BlueprintProject|*.blp;*.bpp"
            openFileDlg.CheckPathExists = True

            ' Imposta la directory iniziale per OpenFileDialog
            openFileDlg.InitialDirectory = Path.Combine(SettingsManager.getDEFAULT_STORE_PATH())
            If openFileDlg.ShowDialog() = DialogResult.OK Then

                ' The save prompt appears only after a file is picked. Cancelling the dialog
                ' leaves the current project untouched.
                If SaveBeforeCloseProject() Then
                    Return 'user skip
                End If

                LayoutControlTreeList.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                Me._tempInfoProj = New FileInfo(openFileDlg.FileName)
                Dim control As New Login(_tempInfoProj, Nothing, Nothing, 0)
                AddHandler control.NotifyResult, AddressOf OnLoginNotifyResult
                AddHandler control.UsbInitRequested, AddressOf OnUsbInitRequested
                AddHandler control.ForgotPasswordRequested, AddressOf OnForgotPasswordRequested
                Me._currentControl = control
                LayoutControlBtnSave.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                LayoutControlBtnDiscard.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

                Me._currentControl.Dock = DockStyle.Fill
                Me.PanelControlSettings.Controls.Clear()
                Me.PanelControlSettings.Controls.Add(Me._currentControl)

            End If
        Catch ex As Exception

            LoggerHelper.Log.Error("Error opening project: " & ex.Message)
            FlyoutMessageHelper.Show("Error", "An error occurred while opening the project.", FlyoutMessageHelper.FlyoutMessageType.Info)
        End Try

    End Sub

    ''' <summary>
    ''' This rebuilds the USB connection for the project type requested by the Login control.
    ''' </summary>
    Private Sub OnUsbInitRequested(projectType As String)

        setUsb(projectType)
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        save()
    End Sub


    ''' <summary>
    ''' The outcome is returned through ByRef result, so the caller learns whether the Login control
    ''' was shown.
    ''' </summary>
    Private Sub OnBlpExtractedFromZip(ByVal filePath As String, tempPath As String, ByRef result As Boolean)

        result = OpenBlpFile(filePath, tempPath)


    End Sub

    ''' <summary>
    ''' OpenBlpFile does the same as PromptOpenProject without a dialog, and it also passes tempPath
    ''' to Login. It returns False when the user skips at the save prompt and True once the Login
    ''' control is shown.
    ''' </summary>
    Public Function OpenBlpFile(filePath As String, tempPath As String) As Boolean
        If SaveBeforeCloseProject() Then
            Return False
        End If

        LayoutControlTreeList.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        Me._tempInfoProj = New FileInfo(filePath)
        Dim control As New Login(_tempInfoProj, Nothing, tempPath, 0)
        AddHandler control.NotifyResult, AddressOf OnLoginNotifyResult
        AddHandler control.UsbInitRequested, AddressOf OnUsbInitRequested
        AddHandler control.ForgotPasswordRequested, AddressOf OnForgotPasswordRequested
        Me._currentControl = control

        LayoutControlBtnSave.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        LayoutControlBtnDiscard.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        Me._currentControl.Dock = DockStyle.Fill
        Me.PanelControlSettings.Controls.Clear()
        Me.PanelControlSettings.Controls.Add(Me._currentControl)
        Return True
    End Function
    ''' <summary>
    ''' A failed save is shown as a flyout but is not logged.
    ''' </summary>
    Private Sub save()
        Try
            ProjMan.Save("")
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", "An error occurred while saving the project.", FlyoutMessageHelper.FlyoutMessageType.Info)

        End Try
    End Sub

    ''' <summary>
    ''' btnSaveAs_Click asks for a target folder, then asks for a name until one is free both there
    ''' and in the default store. It renames the project, points projectDIR and projectFILE at the
    ''' new folder, and updates each plant's path. It then copies every plant's MESSAGES folder from
    ''' the old store location and saves into the chosen folder.
    ''' </summary>
    Private Sub btnSaveAs_Click(sender As Object, e As EventArgs) Handles btnSaveAs.Click

        Dim folderBrowserDlg As New FolderBrowserDialog()
        folderBrowserDlg.Description = "Select a folder to save the project"

        If folderBrowserDlg.ShowDialog() = DialogResult.OK Then
            Dim selectedPath As String = folderBrowserDlg.SelectedPath

            Dim newProjectName As String = ""
            Dim newProjectPath As String
            Dim validNameProvided As Boolean = False

            ' After the "already exists" warning the loop asks again; only a blank or cancelled
            ' name leaves the method.
            While Not validNameProvided

                newProjectName = FlyoutMessageHelper.ShowSaveAsDialog(ProjMan.myAudio.INFO.projname)

                If String.IsNullOrWhiteSpace(newProjectName) Then
                    Return ' L'utente ha deciso di annullare l'operazione
                End If
                ' Rimuovere o sostituire i caratteri non validi nel nome del file
                For Each invalidChar In Path.GetInvalidFileNameChars()
                    ' Invalid file-name characters become underscores, and trailing spaces are
                    ' trimmed next. For example, "Hall:1 " becomes "Hall_1".
                    newProjectName = newProjectName.Replace(invalidChar, "_"c)
                Next

                newProjectName = newProjectName.Trim()

                newProjectPath = Path.Combine(selectedPath, newProjectName)
                Dim existingProjectPath As String = Path.Combine(SettingsManager.getDEFAULT_STORE_PATH(), newProjectName)

                ' A name that is free in the chosen folder but already used in the default store
                ' is still rejected.
                If Directory.Exists(newProjectPath) OrElse Directory.Exists(existingProjectPath) Then
                    FlyoutMessageHelper.Show("Warning", ($"A project named '{newProjectName}' already exists.").Localize(), FlyoutMessageHelper.FlyoutMessageType.Info)

                Else
                    validNameProvided = True
                End If
            End While

            ' SaveAsPath is reset to Nothing whenever a project is created or opened, so it
            ' applies only after Save As.
            ProjMan.SaveAsPath = selectedPath

            If ProjMan.myAudio.INFO.projname IsNot Nothing Then
                ' This path is built before the name changes, so it still points at the folder
                ' that holds the old messages.
                Dim oldProjectPath As String = Path.Combine(SettingsManager.getDEFAULT_STORE_PATH(), ProjMan.myAudio.INFO.projname)
                Dim temp As ProjectInfoModule.tINFO = ProjMan.myAudio.INFO
                temp.projname = newProjectName
                ProjMan.set_project_info(temp)

                projectDIR = New DirectoryInfo(newProjectPath)
                ' For example, D:\Projects with the name Hall2 gives the folder D:\Projects\Hall2
                ' and the file D:\Projects\Hall2\Hall2.blp.
                projectFILE = New FileInfo(newProjectPath & "\" & temp.projname & ".blp")

                Dim pList = ProjMan.get_plant_list()

                If pList IsNot Nothing Then
                    For i = 0 To pList.Count - 1

                        Dim plantItem As tPLANT = pList(i)
                        plantItem.SetPathName(Path.Combine(selectedPath, ProjMan.myAudio.INFO.projname, plantItem.GetName))
                        pList(i) = plantItem

                        ' Messages are copied per plant, from the old store folder into the new
                        ' project folder, before the project is saved there.
                        Dim sourceMsgDir As String = Path.Combine(oldProjectPath, plantItem.GetName, "MESSAGES")
                        Dim destMsgDir As String = Path.Combine(projectDIR.FullName, plantItem.GetName, "MESSAGES")
                        CopyDir(sourceMsgDir, destMsgDir, True)

                    Next
                End If
                ' Salva il progetto nella nuova cartella selezionata
                ProjMan.Save(selectedPath)

                AlertHelper.Show("Success", "Store folder has been changed to: " & newProjectPath, True, False)
            End If

            ' The log entry and the flyout are written even when the project had no name and
            ' nothing was copied or saved.
            LoggerHelper.Log.Information($"Project saved as: {newProjectName} in {newProjectPath}")

            FlyoutMessageHelper.Show("Project saved", $"Project saved as: {newProjectName}{Environment.NewLine}Location: {newProjectPath}", FlyoutMessageHelper.FlyoutMessageType.Info)
        End If

    End Sub


End Class
