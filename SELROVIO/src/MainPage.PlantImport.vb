Imports System.IO
Imports DevExpress.XtraEditors
Imports TORVEREX
Imports TORVEREX.plant

Partial Public Class MainPage
    Inherits DevExpress.XtraBars.FluentDesignSystem.FluentDesignForm
    Implements ISettingsUpdater, ILocalizable


    Private Sub ImportPlant(sender As Object, e As EventArgs) Handles ComponentTreeList.ImportPlant
        Try
            Dim dialogOpenfile As OpenFileDialog = New OpenFileDialog()
            dialogOpenfile.DefaultExt = ".bpp"
            dialogOpenfile.Filter = "BluePrintProject|*.bpp"
            dialogOpenfile.CheckPathExists = True
            ' The parent-folder constant is appended to the Documents path before Path.Combine,
            ' which here receives a single argument.
            dialogOpenfile.InitialDirectory = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal) & PROJECT_PARENTFOLDER)
            My.Settings.myDir = dialogOpenfile.InitialDirectory
            My.Settings.Save()

            If dialogOpenfile.ShowDialog() = DialogResult.OK Then
                ' Keeps the text before the first dot. For example, "Hall.A.bpp" gives "Hall", so
                ' names that differ only after a dot count as duplicates.
                Dim myPlantToImport As String = System.IO.Path.GetFileName(dialogOpenfile.FileName).Split(".")(0)
                ' Plants are read by a 1-based index up to plant_count. A name match aborts the
                ' import before any field is changed.
                For i As Integer = 1 To ProjMan.get_plant_count()
                    If ProjMan.get_plant(i).GetName = myPlantToImport Then
                        FlyoutMessageHelper.Show(TranslationExtensions.Localize("Plant already present in the project!"), TranslationExtensions.Localize("It's not possible to add selected plant"))
                        LoggerHelper.Log.Error($"Attempted to add a plant that already exists in the project: {myPlantToImport}")
                        Exit Sub
                    End If
                Next
                ' Replace changes every "LoopProjects" in the path. For example,
                ' "C:\D\LoopProjects\Site" with plant "Hall" gives "C:\D\Projects\Site\Hall".
                newFolder = String.Concat(projectDIR.FullName.Replace("LoopProjects", "Projects"), "\", myPlantToImport)
                cartella_impianto = Path.GetDirectoryName(dialogOpenfile.FileName)
                ' The password is read from the chosen file and handed to the Login control, which
                ' checks it.
                Dim psw_impianto As String = ProjMan.myAudio.GetPassword(dialogOpenfile.FileName)


                ' Searches the parent of the .bpp file's folder, not the folder itself. When
                ' several .blp files exist, only the first returned is used.
                Dim importedBluPrintRacks As String() = Directory.GetFiles(Path.GetDirectoryName(Path.GetDirectoryName(dialogOpenfile.FileName)), "*.blp")

                If importedBluPrintRacks.Length > 0 Then
                    Dim bletitem As String = importedBluPrintRacks(0)
                    Dim rack_info As ProjectInfoModule.tINFO = ProjMan.myAudio.GetInfo(bletitem)
                    Dim fileName = Path.GetFileName(bletitem).Split(".")(0)

                    Dim bletFolder As String() = Directory.GetFiles(Path.Combine(Path.GetDirectoryName(bletitem)))

                    ' Wraps the .blp path as a plant with id 1 so its full path can be opened as a
                    ' raw project.
                    Dim myPlantProject As New plant.tPLANT(fileName, bletitem, 1, False)
                    ' Walks BPLOOPAUDIOPROJ, then Architecture, then PLANT. If any element is
                    ' missing, the index yields Nothing and the next access throws, which lands in
                    ' the outer Catch.
                    Dim importedRawProject As Xml.XmlNode = ProjMan.myAudio.open_raw_project_best(myPlantProject.FullName)("BPLOOPAUDIOPROJ")("Architecture")("PLANT")


                    Dim importedPlants As List(Of plant.tPLANT) = New List(Of plant.tPLANT)()

                    For Each rawplantnode As Xml.XmlNode In importedRawProject.ChildNodes
                        ' Checks that the node name is "PLANT_" followed by a number
                        If Integer.TryParse(rawplantnode.Name.Replace("PLANT_", ""), 0) Then
                            ' The id comes from the node-name suffix. For example, "PLANT_3" gives
                            ' a plant with id 3 before load_xml fills it from the node.
                            Dim singlePlant As plant.tPLANT = New plant.tPLANT("op1", "op2", Integer.Parse(rawplantnode.Name.Replace("PLANT_", "")), False)
                            singlePlant.load_xml(rawplantnode)
                            importedPlants.Add(singlePlant)
                        Else
                            LoggerHelper.Log.Error("Invalid plant node name: " & rawplantnode.Name)
                        End If
                    Next
                    'Find the correct plant using the GetName property
                    importedPlant = importedPlants.Where(Function(x) x.GetName = myPlantToImport).FirstOrDefault()

                    ' When no plant in the .blp project has the chosen file's name, IsBPP is not
                    ' reset here.
                    If (importedPlant.GetName IsNot Nothing) Then
                        IsBPP = False
                    End If

                Else
                    ' With no .blp file beside it, the file is imported on its own and any
                    ' previously matched plant is cleared.
                    IsBPP = True
                    importedPlant = Nothing

                End If


                Dim impianto_info As ProjectInfoModule.tINFO = ProjMan.myAudio.GetInfo(dialogOpenfile.FileName)
                ' AndAlso binds tighter than OrElse. The second clause also implies a type
                ' mismatch, so any imported type different from the open project's type is
                ' rejected.
                If Not impianto_info.projectType = ProjMan.get_project_info().projectType OrElse ProjMan.get_project_info().projectType = ProjectInfoModule.ProjectType.DigitalInput AndAlso impianto_info.projectType = ProjectInfoModule.ProjectType.DigitalOutput Then

                    FlyoutMessageHelper.Show("Error", TranslationExtensions.Localize("The imported rack must be of type: ") & ProjMan.get_project_info().projectType.ToString())
                    Exit Sub
                End If

                ' Assigned only now, so a rejected file leaves the previous value in place.
                _tempInfoProj = New FileInfo(dialogOpenfile.FileName)


                ' The import does not finish here. This method returns, and CompleteImport runs
                ' later from OnRackLoginResult, using the fields set above.
                Dim loginControl = New Login(_tempInfoProj, psw_impianto)

                ' Subscribe to the RackLoginResult event
                AddHandler loginControl.RackLoginResult, AddressOf OnRackLoginResult
                loginControl.LayoutControlItem6.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

                _currentControl = loginControl

                ' Save and Discard are hidden while the login form is shown, because there are no
                ' settings to save.
                Me.LayoutControlBtnSave.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                Me.LayoutControlBtnDiscard.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                _currentControl.Dock = DockStyle.Fill
                ' The panel is cleared so the login control is the only child.
                PanelControlSettings.Controls.Clear()
                PanelControlSettings.Controls.Add(_currentControl)
            End If
        Catch ex As Exception
            ' Close the progress panel if it's open due to an error
            OverlayHelper.CloseProgressPanel()

            ' Log the exception and notify the user
            LoggerHelper.Log.Error($"Error occurred while importing plant: {ex.Message}")
            ' The progress panel is closed even though this method never opens it, so a panel left
            ' open elsewhere is also closed.
            FlyoutMessageHelper.Show("Import Error", "An error occurred while trying to import the plant. Please check the log for more details.")
        End Try
    End Sub

    ''' <summary>
    ''' Login outcome for an import. On failure only a message is shown, and the import fields stay
    ''' set until the next import overwrites them.
    ''' </summary>
    Private Sub OnRackLoginResult(success As Boolean)
        ' Unsubscribe from the event to avoid multiple subscriptions
        RemoveHandler CType(_currentControl, Login).RackLoginResult, AddressOf OnRackLoginResult

        If success Then
            ' Passes the fields into CompleteImport's parameters, which share their names and
            ' shadow them inside that method.
            CompleteImport(importedPlant, IsBPP)
        Else
            FlyoutMessageHelper.Show($"Login Failed", TranslationExtensions.Localize("The login was unsuccessful. Import canceled."))

        End If
    End Sub

    ''' <summary>
    ''' Creates newFolder, copies the source folder into it with an empty exclusion list, and
    ''' imports the copied .bpp. It then locks the new plant and updates the tree, all inside one
    ''' progress panel that Finally always closes.
    ''' </summary>
    Private Sub CompleteImport(Optional importedPlant As plant.tPLANT = Nothing, Optional IsBPP As Boolean = False)
        Dim myImportedPlant As plant.tPLANT

        Try
            OverlayHelper.ShowProgressPanel(Me)
            Dim myPlantToImport As String = System.IO.Path.GetFileNameWithoutExtension(_tempInfoProj.FullName)

            'Crea la cartella di impianto nella cartella Projects
            System.IO.Directory.CreateDirectory(newFolder)

            'Copia i files di impianto nella cartella precedentemente creata in Projects
            SdCardHelper.CopyDir(New DirectoryInfo(cartella_impianto), New DirectoryInfo(newFolder), New List(Of String))

            'Importa impianto
            ProjMan.myAudio.Import_Project(newFolder & "\" & myPlantToImport & ".bpp", projectDIR.FullName.Replace("LoopProjects", "Projects") & "\", True, False, importedPlant, IsBPP)

            ' Assumes Import_Project appended the new plant as the last entry of plant_list.
            ComponentTreeList.UpdateValue(ProjMan.myAudio.PLANT.Last())

            LoggerHelper.Log.Information("Plant successfully imported: " & ProjMan.myAudio.PLANT.Last().GetName)

            ' The plant is looked up by the Id of that last entry, locked, and written back into
            ' ProjMan.plant_list at the entry with the same Id. If no entry matches, FindIndex
            ' returns -1 and the assignment throws into the Catch.
            myImportedPlant = ProjMan.myAudio.FindPlantByPlantId(ProjMan.myAudio.PLANT.Last.Id).Value
            myImportedPlant.SetLock(True)
            ProjMan.get_plant_list()(ProjMan.get_plant_list().FindIndex(Function(x) x.Id = myImportedPlant.Id)) = myImportedPlant
            ' The tree is updated with the locked plant before Refresh redraws it.
            ComponentTreeList.UpdateLock(myImportedPlant)

            ComponentTreeList.Refresh()

        Catch ex As Exception
            ' Log the exception and notify the user
            LoggerHelper.Log.Error($"Error occurred while completing import: {ex.Message}")
            FlyoutMessageHelper.Show("Import Error", "An error occurred while trying to complete the import.")
        Finally
            ' Close the progress panel regardless of success or failure
            OverlayHelper.CloseProgressPanel()
        End Try
    End Sub
    ''' <summary>
    ''' On success, shows the control for the focused node again. On failure, nothing happens.
    ''' </summary>
    Private Sub OnFirmwareSelectedResult(success As Boolean)
        If success Then
            Try
                Dim nodeInfo = ComponentTreeList.FocusedValue()
                showSelectedControl(nodeInfo)
            Catch ex As Exception
                LoggerHelper.Log.Error($"Error in showSelectedControl: {ex.Message}")
                FlyoutMessageHelper.Show($"Error in showSelectedControl", $"Error in showSelectedControl:{ex.Message}")
            End Try

        End If
    End Sub
    ''' <summary>
    ''' Login outcome for a locked plant. Both branches find the plant through the focused node's
    ''' PlantId. Only the success branch builds and shows the settings editor.
    ''' </summary>
    Private Sub OnLockedRackLoginResult(success As Boolean)
        ' Check if _currentControl is of type Login before casting
        If TypeOf _currentControl Is Login Then
            RemoveHandler CType(_currentControl, Login).LockedRackLoginResult, AddressOf OnLockedRackLoginResult
        End If

        If success Then
            Try

                Dim nodeInfo = ComponentTreeList.FocusedValue()
                Dim myUnlockedPlant As plant.tPLANT = ProjMan.myAudio.FindPlantByPlantId(nodeInfo.PlantId).Value

                ' The plant is a copy: it is unlocked before it replaces the list entry, and the tree
                ' is then given that same variable.
                myUnlockedPlant.SetLock(True)
                ProjMan.get_plant_list()(ProjMan.get_plant_list().FindIndex(Function(x) x.Id = myUnlockedPlant.Id)) = myUnlockedPlant
                ComponentTreeList.UpdateLock(myUnlockedPlant)

                Dim plantInfo As New ProjectInfoModule.tINFO
                plantInfo = ProjMan.get_plant(myUnlockedPlant.Id).GetInfo
                ' Builds the single-plant editor from the stored info of that plant id, with the
                ' read-only flag off.
                Dim impSettings As New SettingSinglePlant(plantInfo, False, False, myUnlockedPlant.Id)

                'Setup tabs subcontrols
                impSettings.AudioConfiguration.Setup(ProjMan.get_repo(header.RepoType.FIRMWARE, myUnlockedPlant), ProjMan.get_repo(header.RepoType.AUDIO, myUnlockedPlant), myUnlockedPlant)


                _currentControl = impSettings
                Me.LayoutControlBtnSave.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                Me.LayoutControlBtnDiscard.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

                ' The editor is docked to the top and sized to the panel, and Save and Discard are
                ' shown for it.
                _currentControl.Dock = DockStyle.Top
                _currentControl.Size = PanelControlSettings.Size
                PanelControlSettings.Controls.Clear()
                PanelControlSettings.Controls.Add(_currentControl)
            Catch ex As Exception
                LoggerHelper.Log.Error($"Error in showSelectedControl: {ex.Message}")
                FlyoutMessageHelper.Show($"Error in showSelectedControl", $"Error in showSelectedControl:{ex.Message}")
            End Try

        Else
            ' Not wrapped in a Try, so a missing focused node or plant id throws out of this
            ' handler. The tree is not updated on this path.
            Dim nodeInfo = ComponentTreeList.FocusedValue()
            Dim myUnlockedPlant As plant.tPLANT = ProjMan.myAudio.FindPlantByPlantId(nodeInfo.PlantId).Value

            ProjMan.get_plant_list()(ProjMan.get_plant_list().FindIndex(Function(x) x.Id = myUnlockedPlant.Id)) = myUnlockedPlant
            myUnlockedPlant.SetLock(False)

        End If
    End Sub
    ''' <summary>
    ''' Before focus moves, asks whether to keep unsaved changes in the current control, then shows
    ''' the control for the node given by FocusedValue whatever the answer.
    ''' </summary>
    Private Sub ComponentTreeList_BeforeFocusNodeChanged(sender As Object, e As DevExpress.XtraTreeList.BeforeFocusNodeEventArgs) Handles ComponentTreeList.BeforeFocusNodeChanged
        If Not isDeletingComponent Then
            Dim nodeInfo = ComponentTreeList.FocusedValue()
            If TypeOf _currentControl Is IUnsavedChanges Then
                Dim unsavedChangesControl = CType(_currentControl, IUnsavedChanges)
                If unsavedChangesControl.HasUnsavedChanges Then

                    Dim response As DialogResult = FlyoutMessageHelper.Show(TranslationExtensions.Localize("Unsaved changes"), TranslationExtensions.Localize("You have unsaved changes. Do you want to Save them?"), FlyoutMessageHelper.FlyoutMessageType.YesNo)
                    If response = DialogResult.Yes Then
                        ' Chiama metodo Save se il controllo è di tipo InterfaceSettingsControl
                        If TypeOf _currentControl Is InterfaceSettingsControl Then
                            CType(_currentControl, InterfaceSettingsControl).SaveState()
                        End If
                    Else
                        ' Logica per annullare il cambiamento del nodo
                        unsavedChangesControl.RevertState()
                        ' Discard applies only when the control is an InterfaceSettingsControl.
                        If TypeOf _currentControl Is InterfaceSettingsControl Then
                            CType(unsavedChangesControl, InterfaceSettingsControl).DiscardState()
                        End If

                    End If
                End If
            End If
            nodeInfo = ComponentTreeList.FocusedValue()
            showSelectedControl(nodeInfo)

        End If

    End Sub
    ''' <summary>
    ''' Replaces the panel content with a recovery form for the file in _tempInfoProj, so
    ''' ImportPlant must have set that field first.
    ''' </summary>
    Private Sub OnForgotPasswordRequested(Info_progetto As String)
        Dim forgotPasswordControl = New ForgotPassword(_tempInfoProj.FullName)

        ' Subscribe to the NotifyResult event
        AddHandler forgotPasswordControl.NotifyResult, AddressOf OnForgotPasswordNotifyResult

        _currentControl = forgotPasswordControl
        _currentControl.Dock = DockStyle.Fill
        PanelControlSettings.Controls.Clear()
        PanelControlSettings.Controls.Add(_currentControl)
    End Sub

    ''' <summary>
    ''' When recovery is done, reopens the project and copies its password into every plant before
    ''' saving each rack. Any other result shows the recovery form again.
    ''' </summary>
    Private Sub OnForgotPasswordNotifyResult(result As Integer)

        If result = ViewResult.Done Then
            Dim fileFormat As String = "BPLOOPAUDIOPROJ"
            ' The comparison is case-sensitive, so ".BPP" keeps the BPLOOPAUDIOPROJ format.
            If _tempInfoProj.Extension = ".bpp" Then
                fileFormat = "BPAUDIOPROJ"
            End If
            ' Folders and logging are set up for the file's directory before the XML is opened, so
            ' later logs go there.
            ProjMan.SetupFolderProject(_tempInfoProj)
            LoggerHelper.Setup(_tempInfoProj.DirectoryName)
            ProjMan.open_xml(_tempInfoProj.FullName, fileFormat)


            Dim plants As List(Of plant.tPLANT)
            plants = ProjMan.get_plant_list()

            For i As Integer = 0 To plants.Count - 1
                Dim myPlant = plants(i)

                decPWD(myPlant.GetInfo.Password)
                Dim plantInfo As ProjectInfoModule.tINFO = myPlant.GetInfo()
                ' The project password replaces each plant's password before saveRack writes the
                ' plant into ProjectFILE.
                plantInfo.Password = ProjMan.get_project_info().Password
                myPlant.SetInfo(plantInfo)
                plants(i) = myPlant

                ProjMan.myAudio.saveRack(myPlant, ProjectFILE.ToString)

            Next

            ' Once every rack is saved, control passes to the normal login-result path with the
            ' same result.
            OnLoginNotifyResult(result)

        Else
            ' Reads info_progetto from the current control, so _currentControl must still be the
            ' ForgotPassword form, and then shows a new recovery form.
            Dim psw As String = CType(_currentControl, ForgotPassword).info_progetto
            OnForgotPasswordRequested(psw)
        End If
    End Sub

End Class
