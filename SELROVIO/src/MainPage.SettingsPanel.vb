Imports System.IO
Imports System.Xml
Imports System.ComponentModel
Imports DevExpress.Utils.Extensions
Imports DevExpress.XtraBars.FluentDesignSystem
Imports DevExpress.XtraBars.Navigation
Imports DevExpress.XtraEditors
Imports DevExpress.XtraLayout.Utils
Imports Newtonsoft.Json
Imports TORVEREX
Imports TORVEREX.ecu
Imports TORVEREX.kbd
Imports TORVEREX.miu
Imports TORVEREX.plant
Imports TORVEREX.slu
Imports TORVEREX.zac

Partial Public Class MainPage
    Inherits FluentDesignForm
    Implements ILocalizable, ISettingsUpdater

    ''' <summary>
    ''' Reports three figures in whole megabytes using two integer divisions, which truncate. For
    ''' example, 5,767,168 bytes becomes 5632 KB and then 5 MB. GC.GetTotalMemory(False) does not
    ''' force a collection, so the managed figure can include garbage that has not yet been
    ''' collected.
    ''' </summary>
    Public Sub LogMemoryUsage(message As String)
        Dim proc = Process.GetCurrentProcess()
        Dim managed = GC.GetTotalMemory(False)
        Dim privateMem = proc.PrivateMemorySize64
        Dim workingSet = proc.WorkingSet64

        LoggerHelper.LogActivity($"[{message}] " &
                            $"Managed: {managed \ 1024 \ 1024} MB | " &
                            $"Private: {privateMem \ 1024 \ 1024} MB | " &
                            $"WorkingSet: {workingSet \ 1024 \ 1024} MB")
    End Sub

#Region "ROBA PER SETTINGS"
    ''' <summary>
    ''' Detaches this form's handlers from a page, chosen by the page's concrete type, so the page
    ''' no longer calls back into the form. Controls that are Nothing, disposed or being disposed
    ''' are skipped. Only the first matching type branch runs.
    ''' </summary>
    Private Sub RemoveHandlerEvents(ctrl As Control)
        If ctrl Is Nothing OrElse ctrl.IsDisposed OrElse ctrl.Disposing Then Return
        If TypeOf ctrl Is NewProject Then
            Dim typedCtrl = CType(ctrl, NewProject)
            RemoveHandler typedCtrl.EN54Changed, AddressOf OnEn54changed
        ElseIf TypeOf ctrl Is SettingSinglePlant Then
            Dim typedCtrl = CType(ctrl, SettingSinglePlant)
            RemoveHandler typedCtrl.NameChanged, AddressOf OnRackNameChanged
        ElseIf TypeOf ctrl Is KeyboardControl Then
            Dim typedCtrl = CType(ctrl, KeyboardControl)
            RemoveHandler typedCtrl.Result, AddressOf OnUpdateKeyboard
        ElseIf TypeOf ctrl Is Ev6zControl Then
            Dim typedCtrl = CType(ctrl, Ev6zControl)
            RemoveHandler typedCtrl.result, AddressOf OnUpateEv6zControl
        ElseIf TypeOf ctrl Is Ev8zControl Then
            Dim typedCtrl = CType(ctrl, Ev8zControl)
            RemoveHandler typedCtrl.result, AddressOf OnUpateEv8zControl
        ElseIf TypeOf ctrl Is ZacControl Then
            Dim typedCtrl = CType(ctrl, ZacControl)
            RemoveHandler typedCtrl.result, AddressOf OnUpateZacControl
        ElseIf TypeOf ctrl Is MultiInputsAndOutpus Then
            Dim typedCtrl = CType(ctrl, MultiInputsAndOutpus)
            ' The control types and handler names do not match one to one: MultiInputsAndOutpus
            ' pairs with OnUpateMusicControl, and MusicControl pairs with OnUpdateMMLControl. A
            ' removal only takes effect if it uses the same pairing the handler was attached with.
            RemoveHandler typedCtrl.result, AddressOf OnUpateMusicControl             '--miu
        ElseIf TypeOf ctrl Is MusicControl Then
            Dim typedCtrl = CType(ctrl, MusicControl)
            RemoveHandler typedCtrl.result, AddressOf OnUpdateMMLControl
        End If
    End Sub
    ''' <summary>
    ''' Copies the new rack name into the tree node, then persists the project through save().
    ''' </summary>
    Private Function OnRackNameChanged(newName As String, node As FocusedNodeInfo)
        ComponentTreeList.UpdateNode(node, New FocusedNodeInfo With {.Name = newName})
        save()
    End Function
    ''' <summary>
    ''' On OK the tree node is refreshed from the edited MML, using fakeBus as the bus shown. Any
    ''' other result calls showSelectedControl for the same node. The zac argument is not read here.
    ''' </summary>
    Private Sub OnUpdateMMLControl(dr As DialogResult, mml As TORVEREX.MmlModule.MmlBus, zac As TORVEREX.ZacModule.ZacZone, node As FocusedNodeInfo)
        Try
            If dr = DialogResult.OK Then
                ComponentTreeList.UpdateNode(node, New FocusedNodeInfo() With {.Name = mml.name, .Bus = mml.fakeBus, .Oid = mml.Oid})
                LoggerHelper.Log.Information($"MML control updated successfully. Node Name: {mml.name}, Bus: {mml.fakeBus}")
            Else
                showSelectedControl(node)
            End If
        Catch ex As Exception
            ' Unlike the sibling update handlers, which only log, this one also shows the error to
            ' the user in a flyout.
            LoggerHelper.Log.Error("An error occurred in OnUpdateMMLControl: " & ex.Message)
            FlyoutMessageHelper.Show("An error occurred in OnUpdateMMLControl", "An error occurred in OnUpdateMMLControl:" & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Same pattern for an MIU page: on OK the node takes the MIU's name, bus and Oid; otherwise
    ''' showSelectedControl is called for the node.
    ''' </summary>
    Private Sub OnUpateMusicControl(dr As DialogResult, miu As tMIU, node As FocusedNodeInfo)
        Try
            If dr = DialogResult.OK Then
                ComponentTreeList.UpdateNode(node, New FocusedNodeInfo() With {.Name = miu.name, .Bus = miu.bus, .Oid = miu.Oid})
                LoggerHelper.LogActivity($"Music control updated successfully. Node Name: {miu.name}, Bus: {miu.bus}")
            Else
                showSelectedControl(node)
            End If
        Catch ex As Exception
            LoggerHelper.LogError("An error occurred in OnUpateMusicControl: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Same pattern for a ZAC page. Only the ZAC's fields reach the tree, and the mml argument is
    ''' not read.
    ''' </summary>
    Private Sub OnUpateZacControl(dr As DialogResult, zac As tZAC, mml As TORVEREX.MmlModule.MmlBus, node As FocusedNodeInfo)
        Try
            If dr = DialogResult.OK Then
                ComponentTreeList.UpdateNode(node, New FocusedNodeInfo() With {.Name = zac.name, .Bus = zac.bus, .Oid = zac.Oid})
                LoggerHelper.LogActivity($"ZAC control updated successfully. Node Name: {zac.name}, Bus: {zac.bus}")
            Else
                showSelectedControl(node)
            End If
        Catch ex As Exception
            LoggerHelper.LogError("An error occurred in OnUpateZacControl: " & ex.Message)
        End Try

    End Sub

    Private Sub OnUpateEv6zControl(dr As DialogResult, slu As tSLU, node As FocusedNodeInfo)
        Try
            If dr = DialogResult.OK Then
                ' No Oid is passed for an SLU, so only the name and bus are given to UpdateNode.
                ComponentTreeList.UpdateNode(node, New FocusedNodeInfo() With {.Name = slu.name, .Bus = slu.bus})
                LoggerHelper.LogActivity($"EV6Z control updated successfully. Node Name: {slu.name}, Bus: {slu.bus}")
            Else
                showSelectedControl(node)
            End If
        Catch ex As Exception
            LoggerHelper.LogError("An error occurred in OnUpateEv6zControl: " & ex.Message)
        End Try

    End Sub

    Private Sub OnUpateEv8zControl(dr As DialogResult, ecu As tECU, node As FocusedNodeInfo)
        Try
            If dr = DialogResult.OK Then
                ' The bus must contain a colon. The second colon-separated field is used only in
                ' the log text; for example, a bus of "12:3" logs "MX8 3". A bus without a colon
                ' throws IndexOutOfRangeException before the tree is updated, and the Catch below
                ' logs it.
                Dim iconNumber = ecu.bus.Split(":")(1)

                ComponentTreeList.UpdateNode(node, New FocusedNodeInfo() With {.Name = ecu.name, .Bus = ecu.bus, .Oid = ecu.Oid})
                LoggerHelper.LogActivity($"EV8Z control updated successfully. Node Name: MX8 {iconNumber}, Bus: {ecu.bus}")
            Else
                showSelectedControl(node)
            End If
        Catch ex As Exception
            LoggerHelper.LogError("An error occurred in OnUpateEv8zControl: " & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' On OK the tree node is refreshed, and the keyboard is also written back into its plant's SLU
    ''' under its uniqueID. Unlike the other update handlers, a non-OK result does nothing here.
    ''' </summary>
    Private Sub OnUpdateKeyboard(dr As DialogResult, kbd As tKBD, node As FocusedNodeInfo)
        Try
            If dr = DialogResult.OK Then
                ComponentTreeList.UpdateNode(node, New FocusedNodeInfo() With {.Name = kbd.name, .Bus = kbd.get_busid(), .Oid = kbd.Oid})
                Dim selectedPlant = Funzioni.ProjMan.get_plant(node.PlantId)
                selectedPlant.plant_slu.set_kbd(kbd.uniqueID, kbd)
                LoggerHelper.LogActivity($"Keyboard updated successfully. Node Name: {kbd.name}, Bus ID: {kbd.get_busid()}, Plant ID: {node.PlantId}")
            End If
        Catch ex As Exception
            LoggerHelper.LogError($"An error occurred in OnUpdateKeyboard: {ex.Message}")
        End Try
    End Sub

    Private Sub AddModules_Click(sender As Object, e As EventArgs) Handles btnMZA_VA.Click,
                             btnMCM_VA.Click,
                             btnMIU_VA.Click, MZAB_VA.Click
        Dim selectFocusedNode = ComponentTreeList.FocusedValue          '--serve solo per avere la plant
        ' Only slot-level nodes (Slot or SlotCouldMusic) are acted on. Or evaluates both
        ' comparisons. The focused node is used only to find its plant.
        If selectFocusedNode.Level = TreeNodeLevel.Slot Or selectFocusedNode.Level = TreeNodeLevel.SlotCouldMusic Then
            Dim selected_plant = Funzioni.ProjMan.myAudio.FindPlantByPlantId(selectFocusedNode.PlantId)
            If selected_plant.HasValue Then
                Dim component = DirectCast(sender, AccordionControlElement)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets the download cancellation state before saving, so a cancel requested earlier does not
    ''' carry over. Only pages implementing InterfaceSettingsControl are saved; any other page makes
    ''' this a no-op.
    ''' </summary>
    Private Sub btnSaveSettings_Click(sender As Object, e As EventArgs) Handles btnSaveSettings.Click
        Try
            DownloadCancellationManager.Reset()
            If _currentControl IsNot Nothing AndAlso TypeOf _currentControl Is InterfaceSettingsControl Then
                Dim settingsPage As InterfaceSettingsControl = _currentControl
                settingsPage.SaveState()
            End If
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", "An error occurred while saving keyboard :." & ex.Message)
            LoggerHelper.LogError("An error occurred while saving keyboard :." & ex.Message)
        End Try
    End Sub


    Private Sub btnDiscardSettings_Click(sender As Object, e As EventArgs) Handles btnDiscardSettings.Click
        ' During a download this button means cancel: it requests cancellation, closes the
        ' progress panel, re-enables Save and returns without touching the page's state.
        If _isDownloading Then
            DownloadCancellationManager.RequestCancel()
            OverlayHelper.CloseProgressPanel()
            btnSaveSettings.Enabled = True
            Return
        End If
        ' Outside a download, discard is delegated to the page, but only if it implements
        ' InterfaceSettingsControl.
        If _currentControl IsNot Nothing AndAlso TypeOf _currentControl Is InterfaceSettingsControl Then
            Dim settingsPage As InterfaceSettingsControl = _currentControl
            settingsPage.DiscardState()
        End If
    End Sub

    ''' <summary>
    ''' In the Minimized state the menu layout item gets zero min and max sizes and a width of 338;
    ''' in any other state it is pinned to 55 pixels wide. SuspendLayout and ResumeLayout batch
    ''' these changes into a single layout pass.
    ''' </summary>
    Private Sub MenuControl_StateChanged(sender As Object, e As EventArgs) Handles MenuControl.StateChanged
        SuspendLayout()
        If MenuControl.OptionsMinimizing.State = AccordionControlState.Minimized Then
            LayoutControlMenu.MinSize = New Size(0, 0)
            LayoutControlMenu.MaxSize = New Size(0, 0)
            LayoutControlMenu.Width = 338
        Else
            LayoutControlMenu.MinSize = New Size(55, 0)
            LayoutControlMenu.MaxSize = New Size(55, 0)
        End If
        ResumeLayout()
    End Sub

    ''' <summary>
    ''' Keeps the hosted page the same size as the panel. When no page is hosted, nothing is
    ''' resized.
    ''' </summary>
    Private Sub PanelControlSettings_SizeChanged(sender As Object, e As EventArgs) Handles PanelControlSettings.SizeChanged
        If _currentControl IsNot Nothing Then
            _currentControl.Size = PanelControlSettings.Size
        End If
    End Sub

    ''' <summary>
    ''' TryChangeView first settles any unsaved changes on the page being left. The new page's
    ''' result event is wired to OnHomeReturn, so a Cancel result returns to the tree.
    ''' </summary>
    Private Sub tbtnGroupManage_Click(sender As Object, e As EventArgs) Handles tbtnGroupManage.Click
        Dim currentControl = New GroupConfig()
        TryChangeView(currentControl)
        LayoutControlBtnSave.Visibility = LayoutVisibility.Always
        LayoutControlBtnDiscard.Visibility = LayoutVisibility.Always
        btnSaveSettings.Text = "Apply".Localize
        btnDiscardSettings.Text = "Return".Localize
        AddHandler currentControl.result, AddressOf OnHomeReturn
    End Sub

    ''' <summary>
    ''' Same flow as the group page. Any exception during construction or the view switch is logged,
    ''' and the view may be left partly switched.
    ''' </summary>
    Private Sub tbtnAddressBook_Click(sender As Object, e As EventArgs) Handles tbtnAddressBook.Click
        Dim currentControl As AddressBookConfig
        Try
            currentControl = New AddressBookConfig()
            TryChangeView(currentControl)
            LayoutControlBtnSave.Visibility = LayoutVisibility.Always
            LayoutControlBtnDiscard.Visibility = LayoutVisibility.Always
            btnDiscardSettings.Text = "Return".Localize
            btnSaveSettings.Text = "Apply".Localize
            AddHandler currentControl.result, AddressOf OnHomeReturn
        Catch ex As Exception
            LoggerHelper.LogError("An error occurred in tbtnAddressBook_Click: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Expects the layout projectDirectory\&lt;plant name&gt;\*.bpp and returns the first .bpp path
    ''' that Directory.GetFiles yields. For example, project directory "Proj" and a plant named
    ''' "North" searches "Proj\North". A missing directory, missing plant folder or missing .bpp
    ''' file throws; the Catch logs it and returns String.Empty, so callers must check for an empty
    ''' result.
    ''' </summary>
    Public Function FindProjectFileByPlantName(projectDirectory As String, myPlant As tPLANT) As String
        Try
            Dim baseDir As New DirectoryInfo(projectDirectory)
            If Not baseDir.Exists Then
                Throw New Exception("Base directory does not exist.")
            End If
            Dim plantFolder As String = Path.Combine(baseDir.FullName, myPlant.GetName)
            If Not Directory.Exists(plantFolder) Then
                Throw New Exception($"The folder '{myPlant.GetName}' does not exist under the specified directory.")
            End If
            Dim bppFiles As String = Directory.GetFiles(plantFolder, "*.bpp").FirstOrDefault()
            If String.IsNullOrEmpty(bppFiles) Then
                Throw New Exception($"No .bpp file found inside the folder '{myPlant.GetName}'.")
            End If

            Return bppFiles
        Catch ex As Exception
            LoggerHelper.LogError("Error finding the project file: " & ex.Message)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Only shows a flyout titled with the localized "Deletion Error" text and the given message.
    ''' </summary>
    Public Sub ShowPopupAndExit(message As String)
        FlyoutMessageHelper.Show("Deletion Error".Localize(), message)
    End Sub

    ''' <summary>
    ''' Dispatches a delete on the focused node's type. .Value throws if no plant matches the node's
    ''' PlantId; the Catch below reports that. Types not listed fall through to Case Else and
    ''' nothing is deleted.
    ''' </summary>
    Private Sub deleteDevice(sender As Object, e As EventArgs) Handles ComponentTreeList.DeleteDevice
        Try
            isDeletingComponent = True
            Dim focusedNodeInfo As FocusedNodeInfo = ComponentTreeList.FocusedValue()
            Dim currentPlant = Funzioni.ProjMan.myAudio.FindPlantByPlantId(focusedNodeInfo.PlantId).Value
            Select Case focusedNodeInfo.Type
                Case TypeComponent.Rack
                    deleteRack()
                Case TypeComponent.EV8Z
                    deleteMatrix(focusedNodeInfo, currentPlant)
                Case TypeComponent.MZA, TypeComponent.MZAB, TypeComponent.MZV2, TypeComponent.MCM, TypeComponent.MIU
                    deleteZone(focusedNodeInfo, currentPlant)
                Case TypeComponent.KBD1, TypeComponent.KBD6, TypeComponent.KBVVFP, TypeComponent.BM7V2, TypeComponent.BM1V2, TypeComponent.BMD2, TypeComponent.KBDD, TypeComponent.KBVVF, TypeComponent.KBISP1000, TypeComponent.KBATI1000
                    Dim kbtTarget = currentPlant.tastiere.FirstOrDefault(Function(k) k.Oid = focusedNodeInfo.Oid)
                    deleteKbd(focusedNodeInfo, currentPlant)
                    ' Runs after deleteKbd whether or not the user confirmed the removal in its
                    ' dialog.
                    ComponentTreeList.CleanupEmptyKeyboardSection(focusedNodeInfo.PlantId)
                Case Else
            End Select
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", $"An error occurred while trying to delete the device: {ex.Message}")
            LoggerHelper.Log.Error($"An error occurred while trying to delete the device: {ex.ToString()}")
        Finally
            isDeletingComponent = False
        End Try
    End Sub


    ''' <summary>
    ''' Picks the slot table that holds the zone. For an EV6Z parent it is the plant's SLU slots;
    ''' for an EV8Z parent it is the slots of the ECU whose bus contains the node's bus prefix. For
    ''' any other parent the new, empty Hashtable is used.
    ''' </summary>
    Private Sub deleteZone(selNode As FocusedNodeInfo, targetPlant As tPLANT)
        Try
            Dim mhash As New Hashtable
            If selNode.ParentType = TypeComponent.EV6Z Then
                mhash = targetPlant.plant_slu.slot
            ElseIf selNode.ParentType = TypeComponent.EV8Z Then
                ' The prefix runs up to and including the last colon; for example, bus "7:2:3"
                ' gives "7:2:". If the bus has no colon, LastIndexOf returns -1 and the prefix is
                ' empty.
                Dim serial = selNode.Bus.Substring(0, selNode.Bus.LastIndexOf(":") + 1)
                mhash = targetPlant.lista_ecu.FirstOrDefault(Function(ecu) ecu.bus.Contains(serial)).slot
            End If
            Dim key As Integer = Funzioni.GetZoneKey(mhash, selNode.Bus)
            ' Only the outermost module may be removed, so no gap is left. Removal is allowed when
            ' no entry exists at key + 1, or when the key is 7. For example, with slots 1 to 4
            ' filled, removing 4 is allowed but removing 2 is refused because slot 3 exists.
            If Not (mhash.ContainsKey(key + 1)) Or key = 7 Then
                Dim zac As tZAC = Nothing
                ' A slot can hold a tZAC or a tMIU. An MIU goes through ConvertMIUtoZAC so that
                ' the code below can work with a single tZAC.
                If TypeOf mhash(key) Is TORVEREX.ZacModule.ZacZone Then
                    zac = mhash(key)
                ElseIf TypeOf mhash(key) Is TORVEREX.MiuModule.MiuBus Then
                    Dim miu As tMIU = mhash(key)
                    zac = ConvertMIUtoZAC(miu)
                Else
                    zac = Nothing
                End If
                ' Only after DeleteSLOT succeeds are the zone's Oid dropped from all groups, the
                ' focused tree node removed and MIU outputs released. Order matters: the tree node
                ' removed is whichever node is still focused.
                If Funzioni.DeleteSLOT(key, mhash, selNode.PlantId) Then
                    RemoveFromAllGroup(zac.Oid)
                    ComponentTreeList.TreeList.Nodes.Remove(ComponentTreeList.TreeList.FocusedNode)
                    If zac.Oid IsNot Nothing Then

                        ' Scans every MIU in the project, not just this plant, but saves each
                        ' change under targetPlant.Id. Each of outputs 0 to 3 that points at the
                        ' removed Oid is cleared and its bit is removed from used_out_mask. For
                        ' example, cou = 2 applies And Not 4, turning 0b0111 into 0b0011.
                        For Each mius In Funzioni.ProjMan.get_all_mius()
                            For cou = 0 To 3
                                If zac.Oid IsNot Nothing AndAlso mius.GetUsedOut(cou) = zac.Oid Then
                                    mius.SetUsedOut(cou, Nothing)
                                    mius.used_out_mask = mius.used_out_mask And (Not (1 << cou))
                                    Dim test = mius.GetUsedOut(cou)
                                    Funzioni.ProjMan.save_miu(targetPlant.Id, mius)
                                End If
                            Next
                        Next
                    End If
                End If
            Else
                LoggerHelper.Log.Error("Impossible to remove the selected module. It's not possible to leave holes in between. Remove starting from the outside")
                AlertHelper.Show("Error", "Impossible to remove the selected module. It's not possible to leave holes in between. Remove starting from the outside.".Localize(), True, False)
            End If
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", $"An error occurred while trying to remove the zone: {ex.Message}")
            LoggerHelper.Log.Error($"An error occurred while trying to remove the zone: {ex.ToString()}")
        End Try
    End Sub

    Public Function ConvertMIUtoZAC(miu As tMIU) As TORVEREX.ZacModule.ZacZone
        Return New TORVEREX.ZacModule.ZacZone()
    End Function

    ''' <summary>
    ''' The keyboard is found by bus id before confirmation. The project, tree and MIU references
    ''' are changed only if the user answers Yes.
    ''' </summary>
    Private Sub deleteKbd(selNode As FocusedNodeInfo, targetPlant As tPLANT)
        Try
            Dim myKeyboard As tKBD = targetPlant.tastiere.FirstOrDefault(Function(kbd) kbd.get_busid() = selNode.Bus)

            If FlyoutMessageHelper.Show("Delete keyboard".Localize(), "Do you really want to remove the selected keyboard?".Localize(), FlyoutMessageHelper.FlyoutMessageType.YesNo) = DialogResult.Yes Then
                Funzioni.ProjMan.Remove_kbd_from_project(myKeyboard, selNode.PlantId)
                LoggerHelper.Log.Information("Remove Keyboard :" & myKeyboard.name)
                ComponentTreeList.TreeList.Nodes.Remove(ComponentTreeList.TreeList.FocusedNode)
                ' Unlike deleteZone, only this plant's MIUs are scanned. Each output 0 to 3 that
                ' referenced the keyboard's Oid is cleared, its used_out_mask bit is dropped, and
                ' the MIU is saved.
                For Each mius In Funzioni.ProjMan.get_all_mius(targetPlant.Id)
                    For cou = 0 To 3
                        If mius.GetUsedOut(cou) = myKeyboard.Oid Then
                            mius.SetUsedOut(cou, Nothing)
                            mius.used_out_mask = mius.used_out_mask And (Not (1 << cou))
                            Dim test = mius.GetUsedOut(cou)
                            Funzioni.ProjMan.save_miu(targetPlant.Id, mius)
                        End If
                    Next
                Next
            End If
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", $"An error occurred while trying to delete the keyboard: {ex.Message}")
            LoggerHelper.Log.Error($"An error occurred while trying to delete the keyboard: {ex.ToString()}")
        End Try
    End Sub

    ''' <summary>
    ''' Removes the focused rack after confirmation: everything of it leaves the groups, the rack
    ''' moves to the project's deleted list and its node leaves the tree. The master rack, and a
    ''' rack whose zones the master uses, are kept.
    ''' </summary>
    Private Sub deleteRack()
        Try
            Dim rack As tPLANT = Funzioni.ProjMan.get_plant(ComponentTreeList.FocusedValue().PlantId)
            Dim usedByMaster As Boolean = rack.IsMaster
            For Each zac In rack.get_all_zacs()
                Funzioni.CheckUsedDestination(rack.Id, zac.Oid, usedByMaster)
            Next
            If usedByMaster Then
                AlertHelper.Show("Error", "Impossible to remove the selected rack. It's the master rack or in use in master plant.".Localize(), True, False)
                Return
            End If
            If FlyoutMessageHelper.Show("Delete rack".Localize(), "Do you really want to remove the selected rack?".Localize(), FlyoutMessageHelper.FlyoutMessageType.YesNo) = DialogResult.Yes Then
                ' Members are the rack's Oids ("<id>:..."), its name and "<name>/..." entries.
                For Each grp In Funzioni.ProjMan.get_user_groups()
                    grp.get_members().RemoveAll(Function(m) m.StartsWith(rack.Id & ":") OrElse m = rack.GetName OrElse m.StartsWith(rack.GetName & "/"))
                Next
                Funzioni.ProjMan.remove_plant(rack)
                Funzioni.ProjMan.add_deleted_plant(rack)
                updatALLGroup()
                LoggerHelper.Log.Information("Remove rack :" & rack.GetName)
                ComponentTreeList.TreeList.Nodes.Remove(ComponentTreeList.TreeList.FocusedNode)
            End If
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", $"An error occurred while trying to delete the rack: {ex.Message}")
            LoggerHelper.Log.Error($"An error occurred while trying to delete the rack: {ex.ToString()}")
        End Try
    End Sub

    ''' <summary>
    ''' Removes the focused MX8 with its modules after confirmation. New units are numbered from the
    ''' unit count, so only the last one may go, and only when none of its zones is in use. The unit
    ''' and its zones leave the general group and the MIU outputs they held are released.
    ''' </summary>
    Private Sub deleteMatrix(selNode As FocusedNodeInfo, targetPlant As tPLANT)
        Try
            Dim ecu As tECU = targetPlant.lista_ecu.FirstOrDefault(Function(e) e.bus = selNode.Bus)
            If ecu.bus <> targetPlant.lista_ecu.Last().bus Then
                AlertHelper.Show("Error", "Impossible to remove the selected module. It's not possible to leave holes in between. Remove starting from the outside.".Localize(), True, False)
                Return
            End If
            For Each zac In ecu.zacs
                Dim ud As Types.UsedDestinations = Funzioni.CheckUsedDestination(targetPlant.Id, zac.Oid)
                If ud.isUsed Then
                    AlertHelper.Show("Error", "Impossible to remove the selected module. It's in use by".Localize() & ": " & ud.get_text(), True, False)
                    Return
                End If
            Next
            If FlyoutMessageHelper.Show("Delete unit".Localize(), "Do you really want to remove the selected expansion unit?".Localize(), FlyoutMessageHelper.FlyoutMessageType.YesNo) = DialogResult.Yes Then
                targetPlant.lista_ecu.Remove(ecu)
                targetPlant.ecu_number = targetPlant.lista_ecu.Count
                Funzioni.ProjMan.UpdatePlant(targetPlant)
                RemoveFromAllGroup(targetPlant.GetName & "/ECU_" & ecu.Oid.Split(":")(1))
                For Each zac In ecu.zacs
                    RemoveFromAllGroup(zac.Oid)
                    For Each mius In Funzioni.ProjMan.get_all_mius(targetPlant.Id)
                        For cou = 0 To 3
                            If mius.GetUsedOut(cou) = zac.Oid Then
                                mius.SetUsedOut(cou, Nothing)
                                mius.used_out_mask = mius.used_out_mask And (Not (1 << cou))
                                Funzioni.ProjMan.save_miu(targetPlant.Id, mius)
                            End If
                        Next
                    Next
                Next
                LoggerHelper.Log.Information("Remove expansion unit :" & ecu.name)
                ComponentTreeList.TreeList.Nodes.Remove(ComponentTreeList.TreeList.FocusedNode)
            End If
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", $"An error occurred while trying to delete the expansion unit: {ex.Message}")
            LoggerHelper.Log.Error($"An error occurred while trying to delete the expansion unit: {ex.ToString()}")
        End Try
    End Sub
    ''' <summary>
    ''' Builds the report HTML and hands it to the page as a UTF-8 MemoryStream named after the
    ''' project. This uses changeView directly, so no unsaved-changes prompt is shown before the
    ''' switch.
    ''' </summary>
    Private Sub tBtnReport_Click(sender As Object, e As EventArgs) Handles tBtnReport.Click
        Try
            Dim htmlContent As String = Funzioni.BuildReportHtml
            Dim currentControl As New ReportControl()
            currentControl.AddFile(New MemoryStream(System.Text.Encoding.UTF8.GetBytes(htmlContent)), Funzioni.ProjMan.myAudio.INFO.projname)
            changeView(currentControl)
            LayoutControlBtnSave.Visibility = LayoutVisibility.Always
            btnSaveSettings.Text = "Save Pdf"
            LayoutControlBtnDiscard.Visibility = LayoutVisibility.Always
            btnDiscardSettings.Text = "Return"
            AddHandler currentControl.result, AddressOf OnHomeReturn
            LoggerHelper.LogActivity("Report built and saved successfully.")
        Catch ex As Exception
            LoggerHelper.LogError("An error occurred in tBtnReport_Click: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Closes any open note popup. Only a Cancel result returns to the tree; any other result
    ''' leaves the current page in place.
    ''' </summary>
    Private Sub OnHomeReturn(dr As DialogResult)
        If NoteManager.PopupForm IsNot Nothing Then
            If Not NoteManager.PopupForm.IsDisposed Then
                NoteManager.PopupForm.Close()
                NoteManager.PopupForm = Nothing
            End If
        End If

        If dr = DialogResult.Cancel Then
            changeToTree()
        End If

    End Sub
    ''' <summary>
    ''' If the page being left implements IUnsavedChanges and reports changes, the user is asked.
    ''' Yes calls SaveState on an InterfaceSettingsControl page; No calls RevertState and then
    ''' DiscardState. Either way the switch to newView follows.
    ''' </summary>
    Private Sub TryChangeView(newView As XtraUserControl)
        If _currentControl IsNot Nothing AndAlso TypeOf _currentControl Is IUnsavedChanges Then
            Dim unsaved As IUnsavedChanges = CType(_currentControl, IUnsavedChanges)
            If unsaved.HasUnsavedChanges Then
                If FlyoutMessageHelper.Show("Unsaved changes".Localize(), "You have unsaved changes. Do you want to Save them?".Localize(), FlyoutMessageHelper.FlyoutMessageType.YesNo) = DialogResult.Yes Then
                    If _currentControl IsNot Nothing AndAlso TypeOf _currentControl Is InterfaceSettingsControl Then
                        Dim settingsPage As InterfaceSettingsControl = _currentControl
                        settingsPage.SaveState()
                    End If
                Else
                    unsaved.RevertState()
                    If TypeOf unsaved Is InterfaceSettingsControl Then CType(unsaved, InterfaceSettingsControl).DiscardState()
                End If
            End If
        End If
        changeView(newView)
    End Sub
    ''' <summary>
    ''' Runs checkUnsavedChanges, closes any note popup, then replaces the panel's contents with the
    ''' view docked to fill it, and hides the tree. _currentControl is set before the panel is
    ''' cleared, so sizing and the save and discard handlers target the new page.
    ''' </summary>
    Private Sub changeView(view As XtraUserControl)
        Me.checkUnsavedChanges()
        If NoteManager.PopupForm IsNot Nothing Then
            If Not NoteManager.PopupForm.IsDisposed Then
                NoteManager.PopupForm.Close()
                NoteManager.PopupForm = Nothing
            End If
        End If
        btnHome.Enabled = True
        _currentControl = view
        ComponentTreeList.Visible = False
        ClearAndDisposePanelControls(view)
        PanelControlSettings.Controls.Add(_currentControl)
        LayoutControlTreeList.Visibility = LayoutVisibility.Never
        _currentControl.Dock = DockStyle.Fill
    End Sub

    ''' <summary>
    ''' The home picture and its label are reused, and a page left during a download is still
    ''' running, so those are removed without being disposed.
    ''' </summary>
    Private Sub ClearAndDisposePanelControls(keep As Control)
        Dim oldControls = PanelControlSettings.Controls.Cast(Of Control)().ToArray()
        PanelControlSettings.Controls.Clear()
        If _isDownloading Then Return
        For Each oldCtrl In oldControls
            If oldCtrl IsNot keep AndAlso oldCtrl IsNot PictureEdit1 AndAlso oldCtrl IsNot lblVersion AndAlso Not oldCtrl.IsDisposed Then oldCtrl.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Returns to the tree: clears the hosted page, restores the Apply and Discard labels, shows
    ''' the tree's layout item and selects the root node. btnHome is disabled because the tree is
    ''' already the home view.
    ''' </summary>
    Public Sub changeToTree()
        If NoteManager.PopupForm IsNot Nothing Then
            If Not NoteManager.PopupForm.IsDisposed Then
                NoteManager.PopupForm.Close()
                NoteManager.PopupForm = Nothing
            End If
        End If
        btnHome.Enabled = False
        _currentControl = Nothing
        ClearAndDisposePanelControls(Nothing)
        PanelControlSettings.Controls.Add(_currentControl)
        LayoutControlBtnSave.Visibility = LayoutVisibility.Always
        btnSaveSettings.Text = "Apply".Localize
        LayoutControlBtnDiscard.Visibility = LayoutVisibility.Always
        btnDiscardSettings.Text = "Discard".Localize
        LayoutControlTreeList.Visibility = LayoutVisibility.Always
        ComponentTreeList.SelectRoot
    End Sub
    ''' <summary>
    ''' Opens the password page through changeView, so no unsaved-changes prompt is shown. Only the
    ''' Save layout item's visibility is set here; the Discard item keeps whatever visibility it
    ''' already had.
    ''' </summary>
    Private Sub tbtnPassword_Click(sender As Object, e As EventArgs) Handles tbtnPassword.Click
        Try
            Dim currentControl = New PasswordConfig()
            changeView(currentControl)
            btnSaveSettings.Text = "Apply".Localize
            LayoutControlBtnSave.Visibility = LayoutVisibility.Always
            AddHandler currentControl.result, AddressOf OnHomeReturn
            btnDiscardSettings.Text = "Return".Localize
            LoggerHelper.LogActivity("Password configured successfully by user.")
        Catch ex As Exception
            LoggerHelper.LogError("An error occurred in tbtnPassword_Click: " & ex.Message)
        End Try
    End Sub
#End Region

End Class
