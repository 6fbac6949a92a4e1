Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports DevExpress.XtraBars.Docking2010.Customization
Imports DevExpress.XtraBars.Docking2010.Views.WindowsUI
Imports DevExpress.XtraEditors
Imports DevExpress.XtraLayout.Utils
Imports DevExpress.XtraSplashScreen
Imports TORVEREX

Partial Public Class MainPage
    Inherits DevExpress.XtraBars.FluentDesignSystem.FluentDesignForm
    Implements ILocalizable, ISettingsUpdater

    ''' <summary>
    ''' Opens the rack selector in SD card mode with a progress view attached. The bottom bar is
    ''' then set up: the Save button is shown as Apply and Discard as Return. Unlike the download
    ''' and log handlers, this one leaves btnHome as it is.
    ''' </summary>
    Private Sub btnSdCardWriter_Click(sender As Object, e As EventArgs) Handles btnSdCardWriter.Click
        Dim view = New CommandSelectRack()
        view.Setup(CommandSingleRack.SdCard, New CompilerProgressControl())
        changeView(view)

        LayoutControlBtnSave.Visibility = LayoutVisibility.Always
        btnSaveSettings.Text = "Apply".Localize()
        btnDiscardSettings.Text = "Return".Localize()
        ' The result event of the selector brings the page back through OnHomeReturn. The handler
        ' is attached only after changeView has already put the selector on screen.
        AddHandler view.result, AddressOf OnHomeReturn
    End Sub
    Private Sub btnDownload_Click(sender As Object, e As EventArgs) Handles btnDownload.Click
        Dim view = New CommandSelectRack()
        ' Clears the shared download cancellation state before a new download view is built, in
        ' the same way tbtnComp_Click does before compiling.
        DownloadCancellationManager.Reset()
        ' The view calls this delegate to enable or disable the side menu, for example passing
        ' False to keep the user from navigating away while it works.
        view.LockAccordion = Sub(enable As Boolean)
                                 MenuControl.Enabled = enable
                             End Sub
        ' EnableApply is attached before Setup runs, so a toggle raised during Setup already
        ' reaches OnEnableApply.
        AddHandler view.EnableApply, AddressOf OnEnableApply
        view.Setup(CommandSingleRack.DownloadPlant, New CompilerProgressControl())

        changeView(view)
        btnSaveSettings.Text = "Apply".Localize()
        btnHome.Enabled = True
        LayoutControlBtnSave.Visibility = LayoutVisibility.Always
        btnDiscardSettings.Text = "Return".Localize()
        AddHandler view.result, AddressOf OnHomeReturn
    End Sub

    ''' <summary>
    ''' Keeps two states in step: the Apply button is enabled exactly when _isDownloading is False.
    ''' Passing False disables Apply and marks a download as running. Passing True reverses both.
    ''' </summary>
    Private Sub OnEnableApply(ByVal enabled As Boolean)
        btnSaveSettings.Enabled = enabled
        If enabled Then
            _isDownloading = False
        Else
            _isDownloading = True
        End If
    End Sub
    ''' <summary>
    ''' Returns to the home tree, first asking the user about any edits the current control reports
    ''' as unsaved.
    ''' </summary>
    Private Sub btnHome_Click(sender As Object, e As EventArgs) Handles btnHome.Click
        NoteManager.ClosePopup()
        ' Only controls implementing IUnsavedChanges are asked. Any other control, or no control
        ' at all, goes straight to the tree.
        If _currentControl IsNot Nothing AndAlso TypeOf _currentControl Is IUnsavedChanges Then
            Dim unsavedChangesControl As IUnsavedChanges = CType(_currentControl, IUnsavedChanges)
            If unsavedChangesControl.HasUnsavedChanges Then
                Dim result As DialogResult = FlyoutMessageHelper.Show("Unsaved changes".Localize(), "You have unsaved changes. Do you want to Save them?".Localize(), FlyoutMessageHelper.FlyoutMessageType.YesNo)
                If result = DialogResult.Yes Then
                    ' On Yes, the state is saved only when the control is an
                    ' InterfaceSettingsControl. Other IUnsavedChanges controls keep their edits
                    ' unsaved.
                    If TypeOf _currentControl Is InterfaceSettingsControl Then
                        CType((CType(_currentControl, InterfaceSettingsControl)), InterfaceSettingsControl).SaveState()
                    End If
                Else
                    ' On No, the control's own RevertState runs first, then DiscardState through a
                    ' cast to InterfaceSettingsControl. A control of another type skips that
                    ' call.
                    unsavedChangesControl.RevertState()
                    If TypeOf unsavedChangesControl Is InterfaceSettingsControl Then CType((unsavedChangesControl), InterfaceSettingsControl).DiscardState()
                End If
            End If
        End If
        ' The tree is shown whatever the answer was, so this dialog only decides what happens to
        ' the edits, never whether to leave.
        changeToTree()
        ' Home stays disabled while the tree is shown. The view-opening handlers enable it again.
        btnHome.Enabled = False
    End Sub
    ''' <summary>
    ''' Verifies the project. It resets cancellation, covers the form with the progress overlay, and
    ''' shows a CompilerProgressControl with no Apply button, since there is nothing to apply.
    ''' </summary>
    Private Sub tbtnComp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbtnComp.Click
        DownloadCancellationManager.Reset()
        OverlayHelper.ShowProgressPanel(Me)
        Dim compiler As New CompilerProgressControl()
        compiler.Dock = DockStyle.Fill
        changeView(compiler)
        btnHome.Enabled = True
        LayoutControlBtnSave.Visibility = LayoutVisibility.Never
        btnDiscardSettings.Text = "Return".Localize()
        AddHandler compiler.result, AddressOf OnHomeReturn
        LoggerHelper.Log.Information("Compile project...")
        ' Setup(True) runs only after the control is on screen and its result handler is attached.
        ' The overlay and the two log lines bracket exactly this call.
        compiler.Setup(True)
        LoggerHelper.Log.Information("Compile project End")
        OverlayHelper.CloseProgressPanel()
    End Sub

    ''' <summary>
    ''' Fills the language list with the display names, the dictionary keys. The culture codes, the
    ''' values, are looked up again by name in languageCmb_EditValueChanged. A null or empty
    ''' dictionary leaves the list empty with nothing selected.
    ''' </summary>
    Private Sub InitializeLanguageComboBox()
        Dim availableLanguages As Dictionary(Of String, String) = Translator.GetAvailableLanguages()
        languageCmb.Properties.Items.Clear()
        If availableLanguages IsNot Nothing AndAlso availableLanguages.Count > 0 Then
            languageCmb.Properties.Items.AddRange(availableLanguages.Keys.ToArray())
            languageCmb.EditValue = languageCmb.Properties.Items.Item(0)
        End If
    End Sub
    ''' <summary>
    ''' Despite its name, this runs on SelectedIndexChanged. It maps the chosen display name back to
    ''' its culture code, sets it in the Translator, collapses the language menu and updates the
    ''' culture.
    ''' </summary>
    Private Sub languageCmb_EditValueChanged(sender As Object, e As EventArgs) Handles languageCmb.SelectedIndexChanged
        Try
            Dim selectedLanguage As String = CType(languageCmb.SelectedItem, String)
            Dim cultureCode As String
            ' A name missing from a fresh call to GetAvailableLanguages takes the Else branch and
            ' only shows an error. The current language stays as it was.
            If Translator.GetAvailableLanguages().TryGetValue(selectedLanguage, cultureCode) Then
                Translator.SetLanguage(New CultureInfo(cultureCode))
                btnLanguage.Expanded = False
                btnLanguage.Expanded = False
                Translator.UpdateCulture(cultureCode)
            Else
                FlyoutMessageHelper.Show("Error", $"The selected language '{selectedLanguage}' is not valid.")
            End If

        Catch cultureEx As CultureNotFoundException
            ' A code that CultureInfo rejects throws CultureNotFoundException. It is caught here
            ' before the general handler because the more specific Catch comes first.
            FlyoutMessageHelper.Show("Error", $"The selected language '{CType(languageCmb.SelectedItem, String)}' is not supported.")
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", "An error occurred while changing the language.")
        End Try
    End Sub
    ''' <summary>
    ''' Reboots the device over USB behind the progress overlay, then calls setUsb with the
    ''' individual project type.
    ''' </summary>
    Private Sub tbnReboot_Click(sender As Object, e As EventArgs) Handles tbnReboot.Click
        OverlayHelper.ShowProgressPanel(Me)
        UsbHelper.Reboot()
        setUsb(ProjectInfoModule.ProjectType.PT_INDIVIDUAL)
        OverlayHelper.CloseProgressPanel()
    End Sub
    ''' <summary>
    ''' Chooses the starting language from CurrentCulture. If the Translator has resources for that
    ''' culture's name, that culture is used. Otherwise it falls back to en-US. The combo box is
    ''' expected to hold its items already, because this method only selects among them.
    ''' </summary>
    Public Shared Sub SetInitialLanguage(ByVal languageCmb As ComboBoxEdit)
        Try

            Dim systemLanguage As CultureInfo = CultureInfo.CurrentCulture
            Dim systemLanguageName As String = systemLanguage.DisplayName
            ' Check if the resource for system language exists
            If Translator.ResourceExistsForLanguage(systemLanguage.Name) Then
                ' Set the language and culture in the Translator
                Translator.SetLanguage(systemLanguage)
                ' The selection loop below compares against DisplayName, not against the culture
                ' code passed here. The item text therefore has to contain the name as .NET
                ' renders it.
                Translator.UpdateCulture(systemLanguage.Name)
                ' Find the matching item in the ComboBox based on the system language
                For Each item As String In languageCmb.Properties.Items
                    ' This is a substring test, so "English (United States)" matches any item
                    ' containing that text. The first match wins, and no match leaves the
                    ' selection unchanged.
                    If item.ToString().Contains(systemLanguageName) Then
                        languageCmb.SelectedItem = item
                        Exit For
                    End If
                Next
            Else
                ' No resources for system language, revert to English (United States)
                Translator.SetLanguage(New CultureInfo("en-US"))
                ' The fallback sets both the Translator and the culture to en-US, then selects the
                ' item by its literal English caption.
                Translator.UpdateCulture("en-US")
                ' Update ComboBox to reflect English as the selected language
                languageCmb.SelectedItem = "English (United States)"
                ' Only this info message is localized. The error text below is not.
                FlyoutMessageHelper.Show("Info", "No resources for system language. Reverting to English.".Localize())
            End If
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", "An error occurred while setting the language.")
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as the other rack commands, but Setup receives Nothing instead of a progress or
    ''' log control. Both Save and Discard are shown.
    ''' </summary>
    Private Sub WriteRemoteSdCard_Click(sender As Object, e As EventArgs)
        Dim view = New CommandSelectRack()
        view.Setup(CommandSingleRack.WriteRemoteSdCard, Nothing)
        changeView(view)
        btnHome.Enabled = True
        LayoutControlBtnSave.Visibility = LayoutVisibility.Always
        LayoutControlBtnDiscard.Visibility = LayoutVisibility.Always
        btnDiscardSettings.Text = "Return"
        AddHandler view.result, AddressOf OnHomeReturn
    End Sub

    ''' <summary>
    ''' Opens the rack selector to load a project from an SD card, with the Save button labelled
    ''' Load.
    ''' </summary>
    Private Sub tbtnLoadProject_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbtnLoadProject.Click
        Try
            Dim view = New CommandSelectRack()
            view.Setup(CommandSingleRack.LoadFromSdCard, New CompilerProgressControl)
            changeView(view)
            LayoutControlBtnSave.Visibility = LayoutVisibility.Always
            LayoutControlBtnDiscard.Visibility = LayoutVisibility.Always
            btnSaveSettings.Text = "Load".Localize()
            btnDiscardSettings.Text = "Return".Localize()
            ' While the Tool menu is enabled the result goes home. Otherwise it goes to
            ' OnNewProjectNotifyResult.
            If Tool.Enabled = True Then
                AddHandler view.result, AddressOf OnHomeReturn
            Else
                ' The cast assumes _currentControl is a CommandSelectRack after changeView. Any
                ' other type throws InvalidCastException, which ends in the MessageBox below.
                AddHandler CType(_currentControl, CommandSelectRack).result, AddressOf OnNewProjectNotifyResult
            End If
        Catch ex As Exception
            MessageBox.Show("Error loading project: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Reapplies every caption from its English key through Localize. A new menu item needs its own
    ''' line here to follow language changes. Where a control is set twice the later line wins, so
    ''' tbtnComp shows "Verify" and btnDownload shows "Download plant".
    ''' </summary>
    Private Sub SelrovioEvents_Localize_Page() Implements ILocalizable.Localize
        btnOpen.Text = "Open".Localize()
        btnNew.Text = "New".Localize()
        btnSave.Text = "Save".Localize()
        btnSaveAs.Text = "Save As".Localize()
        tbtnComp.Text = "Build".Localize()
        btnLanguage.Text = "Languages".Localize()
        Project.Text = "Project".Localize()
        tbtnComp.Text = "Verify".Localize()
        btnLanguage.Text = "Languages".Localize()
        Plant.Text = "Setting Plant".Localize()
        ItemRack.Text = "Rack".Localize()
        Import.Text = "Import".Localize()
        btnAddPlant.Text = "Add Plant".Localize()
        ItemMatrix.Text = "Matrix".Localize()
        ItemModules.Text = "Modules".Localize()
        Tool.Text = "Tool".Localize()
        btnHome.Text = "Home".Localize()
        tbtnAddressBook.Text = "Address Book".Localize()
        tbtnGroupManage.Text = "Group".Localize()
        tBtnReport.Text = "Build Report".Localize()
        Project.Text = "Project".Localize()
        btnSdCardWriter.Text = "SD Card Builder".Localize()
        tbtnPassword.Text = "Device's Password".Localize()
        Usb.Text = "Usb".Localize()
        btnDownload.Text = "Download Plant".Localize()
        btnReadSystem.Text = "Read System Log".Localize()
        btnDiscardSettings.Text = "Discard".Localize()
        btnSaveSettings.Text = "Apply".Localize()
        Label1.Text = "Choose Language".Localize()
        btnDownload.Text = "Download plant".Localize()
        Tool.Text = "Tool".Localize()
        ChangeStoreFolder.Text = "Change store folder".Localize()
        HelpButton.Text = "Help".Localize()
        defaultSetting_btn.Text = "Default zone parameters".Localize()
        tbtnLoadProject.Text = "Load from SD card".Localize()
        AudioRepoMZV2.Text = "MzV2 audio repository".Localize()
        tbnReboot.Text = "Reboot".Localize()
        AppSettings.Text = "Application Settings".Localize()
        tbtnCopyZone.Text = "Copy zone parameters".Localize()
        AudioRepoMZV2.Text = "MzV2 audio repository".Localize()
    End Sub

    ''' <summary>
    ''' Opens the rack selector on the event log view, with the progress overlay shown only while
    ''' the view is built.
    ''' </summary>
    Private Sub btnReadSystem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReadSystem.Click
        OverlayHelper.ShowProgressPanel(Me)
        Dim view = New CommandSelectRack()
        view.Setup(CommandSingleRack.EventsLog, New EventsLog())
        changeView(view)
        btnHome.Enabled = True
        LayoutControlBtnSave.Visibility = LayoutVisibility.Always
        ' This sets the text of the layout item that holds the Save button, not btnSaveSettings
        ' itself, and it is not localized.
        LayoutControlBtnSave.Text = "Export data"
        btnDiscardSettings.Text = "Return"
        AddHandler view.result, AddressOf OnHomeReturn
        OverlayHelper.CloseProgressPanel()
    End Sub

    ''' <summary>
    ''' Enables layout customization, applies the starting language, loads the software type, starts
    ''' resource monitoring, and hides the splash image only for the individual project type.
    ''' </summary>
    Private Sub MainPage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LayoutControlMainPage.AllowCustomization = True
        SetInitialLanguage(languageCmb)
        ' The return value of this call is discarded. The check below calls LoadSoftwareType again
        ' and uses that result.
        AppConfiguration.LoadSoftwareType()

        ' Start the timer for resource monitoring
        TimerResources.Interval = 5000
        ' The interval is in milliseconds, so the timer ticks every 5 seconds from the moment the
        ' form loads.
        TimerResources.Start()

        If AppConfiguration.LoadSoftwareType() = ProjectInfoModule.ProjectType.PT_INDIVIDUAL Then
            SplashScreenManager.HideImage()
        End If

    End Sub

    ''' <summary>
    ''' Shows the zone parameter copy view, with Apply and Return buttons and the result routed
    ''' home. An exception is logged and then reported in a flyout.
    ''' </summary>
    Private Sub tbtnCopyZone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbtnCopyZone.Click

        Try
            Dim view = New CommandCopyZoneParameters()
            changeView(view)
            btnSaveSettings.Text = "Apply".Localize()
            LayoutControlBtnSave.Visibility = LayoutVisibility.Always
            AddHandler view.result, AddressOf OnHomeReturn
            btnDiscardSettings.Text = "Return".Localize()
            LoggerHelper.LogActivity("Password configured successfully by user.")
        Catch ex As Exception
            LoggerHelper.LogError("An error occurred in copy zone: " & ex.Message)
            FlyoutMessageHelper.Show("Error", "An error occurred while setting up the zone copy process.")
        End Try

    End Sub

    Public Sub UpdateStorePath(newPath As String) Implements ISettingsUpdater.UpdateStorePath
    End Sub

    ''' <summary>
    ''' Changes the project storage folder through a modal flyout. Pending edits are resolved first.
    ''' The dialog's Save and Discard events run SaveSettings and DiscardSettings, which both close
    ''' it through the flyoutDialog field.
    ''' </summary>
    Private Sub ChangeStoreFolder_Click(sender As Object, e As EventArgs) Handles ChangeStoreFolder.Click

        Try
            checkUnsavedChanges()

            Dim myStorePathConfig As New DefaultStorePathConfig()

            ' Subscribe to the SaveClicked and DiscardClicked events
            AddHandler myStorePathConfig.SaveClicked, AddressOf SaveSettings
            AddHandler myStorePathConfig.DiscardClicked, AddressOf DiscardSettings

            ' Forces a layout pass so that the Width and Height read below reflect the control's
            ' final size.
            myStorePathConfig.PerformLayout()
            myStorePathConfig.Invalidate()
            myStorePathConfig.Update()

            Dim dialogWidth As Integer = myStorePathConfig.Width
            Dim dialogHeight As Integer = myStorePathConfig.Height
            ' The dialog is made 40 pixels larger in each direction than the control. A 400 by 300
            ' control gives a 440 by 340 dialog.
            Dim borderSize As Integer = 40

            Dim properties As New FlyoutProperties With {
            .Style = FlyoutStyle.Default
        }
            properties.HeaderOffset = 100
            properties.Margin = New Padding(50)

            ' Create the FlyoutDialog and set the custom control as its content
            flyoutDialog = New FlyoutDialog(Me, myStorePathConfig, properties) With {
            .FormBorderStyle = FormBorderStyle.None,
            .BackColor = Color.White,
            .Opacity = 1,
            .Padding = New Padding(10),
            .Size = New Size(dialogWidth + borderSize, dialogHeight + borderSize)
        }

            ' Show the dialog
            flyoutDialog.ShowDialog()

            ' Unsubscribe from the SaveClicked and DiscardClicked events after showing the dialog
            RemoveHandler myStorePathConfig.SaveClicked, AddressOf SaveSettings
            ' ShowDialog blocks until one of the handlers closes the dialog. The handlers are
            ' detached only after that, so they are active for the whole time the dialog is open.
            RemoveHandler myStorePathConfig.DiscardClicked, AddressOf DiscardSettings

            ' The field is cleared after disposal. The Nothing checks in SaveSettings and
            ' DiscardSettings then skip a dialog that no longer exists.
            flyoutDialog.Dispose()
            flyoutDialog = Nothing
        Catch ex As Exception
            ' Handle exceptions gracefully
            MessageBox.Show("Error while opening store folder popup: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Moves a directory tree file by file, or copies it when isSaveAs is True. Subdirectories are
    ''' processed with the same isSaveAs. Source folders themselves are left in place.
    ''' </summary>
    Private Sub CopyDir(sourceDir As String, destDir As String, Optional isSaveAs As Boolean = False)
        ' Create the destination directory if it doesn't exist
        If Not Directory.Exists(destDir) Then
            Directory.CreateDirectory(destDir)
        End If

        ' Move files one by one with retry logic
        For Each filePath As String In Directory.GetFiles(sourceDir)
            Dim destFilePath As String = Path.Combine(destDir, Path.GetFileName(filePath))
            Dim success As Boolean = False
            Dim retryCount As Integer = 0
            ' Each file gets at most 5 attempts with 500 ms between them, about 2.5 seconds in
            ' all. Only an IOException triggers a retry, and any other exception leaves the
            ' method.
            While Not success AndAlso retryCount < 5
                Try
                    File.Copy(filePath, destFilePath, True)
                    If Not isSaveAs Then
                        ' The source file is deleted only after its copy succeeded. A failed copy
                        ' therefore never removes the original.
                        File.Delete(filePath)
                    End If
                    success = True
                Catch ex As IOException
                    Console.WriteLine("Error moving file: " & ex.Message)
                    Thread.Sleep(500) ' Wait before retrying
                    retryCount += 1
                End Try
            End While
            If Not success Then
                ' A file that fails all five attempts is only written to the console and stays in
                ' the source folder.
                Console.WriteLine("Failed to move file: " & filePath)
            End If
        Next

        ' Recursively move subdirectories
        For Each subdir As String In Directory.GetDirectories(sourceDir)
            Dim destSubdir As String = Path.Combine(destDir, Path.GetFileName(subdir))
            CopyDir(subdir, destSubdir, isSaveAs)
        Next

    End Sub

    ''' <summary>
    ''' this is the method that we use for the copy files and subdirectory because we have a problem with the mama-zio directory
    ''' </summary>
    ''' <param name="dSrc"></param>
    ''' <param name="dDest"></param>
    Public Sub CopyDir(dSrc As DirectoryInfo, dDest As DirectoryInfo)
        ' Copies files at this level, then recurses through CopySubdir, and never deletes anything
        ' from dSrc. The top-level dDest must already exist. CopySubdir creates the deeper
        ' folders.
        CopyFiles(dSrc, dDest)
        CopySubdir(dSrc, dDest)
    End Sub
    ''' <summary>
    ''' this is a helper for the copy dir method
    ''' </summary>
    ''' <param name="dSrc"></param>
    ''' <param name="dDest"></param>
    Public Sub CopySubdir(dSrc As DirectoryInfo, dDest As DirectoryInfo)
        For Each dir As DirectoryInfo In dSrc.EnumerateDirectories()
            ' CreateSubdirectory also succeeds when the folder already exists, so copying into an
            ' existing tree merges into it.
            dDest.CreateSubdirectory(dir.Name)
            Dim dDest1 As New DirectoryInfo(Path.Combine(dDest.FullName, dir.Name))
            CopyDir(dir, dDest1)
        Next
    End Sub
    ''' <summary>
    ''' this is a helper for the copy dir method
    ''' </summary>
    ''' <param name="dSrc"></param>
    ''' <param name="dDest"></param>
    Public Sub CopyFiles(dSrc As DirectoryInfo, dDest As DirectoryInfo)
        For Each fls As FileInfo In dSrc.EnumerateFiles()
            ' The overwrite flag True replaces existing files of the same name in dDest.
            File.Copy(fls.FullName, Path.Combine(dDest.FullName, fls.Name), True)
        Next
    End Sub

    ''' <summary>
    ''' Runs the same save-or-discard prompt as btnHome_Click but does not navigate afterwards.
    ''' Saving returns early.
    ''' </summary>
    Private Sub checkUnsavedChanges()
        If _currentControl IsNot Nothing AndAlso TypeOf _currentControl Is IUnsavedChanges Then
            Dim unsavedChangesControl As IUnsavedChanges = CType(_currentControl, IUnsavedChanges)
            If unsavedChangesControl.HasUnsavedChanges Then
                Dim result As DialogResult = FlyoutMessageHelper.Show("Unsaved changes".Localize(), "You have unsaved changes. Do you want to Save them?".Localize(), FlyoutMessageHelper.FlyoutMessageType.YesNo)
                If result = DialogResult.Yes Then
                    If TypeOf _currentControl Is InterfaceSettingsControl Then
                        CType(_currentControl, InterfaceSettingsControl).SaveState()
                        Return
                    End If
                Else
                    unsavedChangesControl.RevertState()
                    If TypeOf unsavedChangesControl Is InterfaceSettingsControl Then CType(unsavedChangesControl, InterfaceSettingsControl).DiscardState()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Applies the folder chosen in the dialog: the library settings take the new path first. If a
    ''' project is loaded, its folder is moved from the former store path to the chosen one and the
    ''' plant paths are rewritten. The project is then saved, and the header takes the new path.
    ''' </summary>
    Private Sub SaveSettings(sender As Object, e As EventArgs)
        Try
            Dim myStorePathConfig As DefaultStorePathConfig = TryCast(sender, DefaultStorePathConfig)
            If myStorePathConfig IsNot Nothing Then
                ' Retrieve the store folder path from the custom control
                Dim selectedPath As String = myStorePathConfig.SelectedPath
                ' The setting changes first, even when no project is loaded, so the project file
                ' and the rack paths below are rebuilt under the chosen folder.
                Dim old_store As String = SettingsManager.getDEFAULT_STORE_PATH()
                SettingsManager.UpdateLibrarySettings(selectedPath)

                If Funzioni.ProjMan.myAudio.INFO.projname IsNot Nothing Then
                    Dim old_path As String = Path.Combine(old_store, Funzioni.ProjMan.myAudio.INFO.projname)
                    Dim store_path As String = Path.Combine(selectedPath, Funzioni.ProjMan.myAudio.INFO.projname)
                    LoggerHelper.LogActivity("Changing path from  " + old_path + " to" + store_path)
                    ' The logger is closed before the folder is moved and deleted, so any file it
                    ' holds is released first.
                    LoggerHelper.CloseLogger()
                    ' Full paths are compared without regard to case, so "C:\Store" and
                    ' "c:\store\" count as the same place. Without this check, Directory.Delete
                    ' below would remove the project right after copying it onto itself.
                    If Not String.Equals(Path.GetFullPath(old_path), Path.GetFullPath(store_path), StringComparison.OrdinalIgnoreCase) Then
                        CopyDir(old_path, store_path, False)
                        ' The old folder is deleted only when CopyDir left no file behind in it.
                        If Directory.GetFiles(old_path, "*", SearchOption.AllDirectories).Length = 0 Then Directory.Delete(old_path, True)
                    End If
                    Dim proj_info As ProjectInfoModule.tINFO = Funzioni.ProjMan.myAudio.INFO
                    Funzioni.ProjMan.update_project(proj_info)
                    Dim destRoot As String = selectedPath
                    Dim myPlantList As List(Of plant.tPLANT) = Funzioni.ProjMan.get_plant_list()
                    If myPlantList IsNot Nothing Then
                        ' Each plant is read into a local, updated and written back into the list.
                        ' The change then reaches the list whether tPLANT is a value type or a
                        ' reference type.
                        For a As Integer = 0 To myPlantList.Count - 1
                            Dim elem As plant.tPLANT = myPlantList(a)
                            ' Each plant path becomes destRoot, then the project name, then the
                            ' plant's own name.
                            elem.SetPathName(Path.Combine(destRoot, Funzioni.ProjMan.myAudio.INFO.projname, elem.GetName))
                            myPlantList(a) = elem
                        Next
                    End If

                    Funzioni.ProjMan.Save("")
                    AlertHelper.Show("Success", "Store folder has been changed to: " & selectedPath, True, False)
                End If
                header.UpdatePaths(selectedPath)
                ' Close the FlyoutDialog after processing is complete
                If flyoutDialog IsNot Nothing Then
                    ' Closing here ends ShowDialog in ChangeStoreFolder_Click, which then detaches
                    ' the handlers and disposes the dialog.
                    flyoutDialog.Close()
                End If
            End If
        Catch ex As Exception
            ' Handle exceptions gracefully
            MessageBox.Show("An error occurred: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Closes the dialog without changing anything. The cleanup then continues in
    ''' ChangeStoreFolder_Click.
    ''' </summary>
    Private Sub DiscardSettings(sender As Object, e As EventArgs)
        Try
            ' Close the FlyoutDialog without processing if cancel is clicked
            If flyoutDialog IsNot Nothing Then
                flyoutDialog.Close()
            End If
        Catch ex As Exception
            ' Handle exceptions gracefully
            MessageBox.Show("Error discarding settings: " & ex.Message)
        End Try
    End Sub

    Private Sub MainPage_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' A True result from SaveBeforeCloseProject cancels the close and keeps the form open.
        If SaveBeforeCloseProject() Then
            e.Cancel = True
        End If
    End Sub
End Class
