Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports TORVEREX
Imports TORVEREX.info
Imports TORVEREX.plant
Imports AlroRia

Imports DevExpress.Utils
Imports DevExpress.Data.Filtering.Helpers
Imports System.IO
Imports System.IO.Compression
Imports DevExpress.XtraSplashScreen

Imports TORVEREX.kbd


Imports Newtonsoft.Json

Partial Public Class MainPage : Inherits DevExpress.XtraBars.FluentDesignSystem.FluentDesignForm : Implements ISettingsUpdater, ILocalizable

    ''' <summary>
    ''' Rebuilds the settings panel for the tree node just selected. It tears down the panel shown
    ''' before, then picks an editor from the node type. Every device branch shows the firmware
    ''' picker with Save and Discard hidden when the plant has no firmware version. Otherwise it
    ''' shows the device editor with both buttons shown. A rack with its own password also needs a
    ''' login first. The new control is hooked to this form's handlers and hosted in
    ''' PanelControlSettings by the shared step after the Select.
    ''' </summary>
    Public Sub showSelectedControl(selNode As FocusedNodeInfo)

        Try


            ' Handlers are detached before disposal so the outgoing control can no longer call
            ' into this form after it is gone.
            If _currentControl IsNot Nothing Then
                RemoveHandlerEvents(_currentControl)
                Try
                    ' An ObjectDisposedException from a control already torn down elsewhere is
                    ' swallowed, so the switch to the new node still goes on.
                    If Not _currentControl.IsDisposed Then _currentControl.Dispose()
                Catch ex As ObjectDisposedException

                End Try
                ' Emptying the panel and forgetting the old control means no branch below can
                ' reach the disposed instance.
                PanelControlSettings.Controls.Clear()
                _currentControl = Nothing
                ' Collection is forced and finalizers are awaited so the discarded panel's memory
                ' is reclaimed before the next, possibly large, control is built; the
                ' OutOfMemoryException handler below covers the case where this is not enough.
                GC.Collect()
                GC.WaitForPendingFinalizers()
            End If
            Me.ComponentTreeList.FocusedValue()

            ' A node with PlantId 0 is always handled as the project root, whatever type it
            ' carried.
            If selNode.PlantId = 0 Then
                selNode.Type = TypeComponent.Root
            End If

            NoteManager.ClosePopup()

            ' The plant record for the node's PlantId, shared by every device branch below; the
            ' Root branch does not read it.
            Dim ts = ProjMan.myAudio.FindPlantByPlantId(selNode.PlantId).Value

            ' Each case assigns _currentControl and sets the Save/Discard visibility. Firmware
            ' pickers are added to the panel at once and again by the shared step, which clears
            ' the panel first, so the picker appears only once.
            Select Case selNode.Type

                Case TypeComponent.Root

                    Dim s As New ProjectInfoModule.tINFO
                    ' s is filled by the call and later handed to NewProject.
                    ProjMan.get_project_info(s)

                    ' The root takes its firmware version from the first plant flagged as master.
                    ' For example, with three plants where the second is master, the loop stops at
                    ' kk = 1.
                    For kk = 0 To ProjMan.get_plant_list().Count - 1
                        If ProjMan.get_plant_list()(kk).IsMaster Then
                            Dim rackInfo = ProjMan.get_plant_list()(kk).GetInfo
                            _firmwareVersion = rackInfo.FirmwareVersion
                            Exit For
                        End If
                    Next

                    ' If no plant is master, the loop assigns nothing, so the version left by the
                    ' previous selection is what is tested here.
                    If String.IsNullOrEmpty(_firmwareVersion) Then
                        Dim sf As New SelectFimware(selNode.PlantId)
                        _currentControl = sf
                        ' The picker reports back through OnFirmwareSelectedResult, which is where
                        ' the flow goes on once a version is chosen.
                        AddHandler sf.OnFirmwareSelectedResult, AddressOf OnFirmwareSelectedResult
                        LayoutControlBtnSave.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                        LayoutControlBtnDiscard.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                        _currentControl.Dock = DockStyle.Fill
                        PanelControlSettings.Controls.Clear()
                        PanelControlSettings.Controls.Add(_currentControl)
                    Else

                        _currentControl = New NewProject(s, False, False)

                        LayoutControlBtnSave.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                        ' At the root the save button reads Apply; the text is not set back in the
                        ' other branches.
                        btnSaveSettings.Text = Localize("Apply")
                        LayoutControlBtnDiscard.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                        Dim c As NewProject = _currentControl
                        ' EN54Changed from the project editor is routed to OnEn54changed.
                        AddHandler c.EN54Changed, AddressOf OnEn54changed
                    End If

                Case TypeComponent.Rack

                    Dim tmp As New ProjectInfoModule.tINFO
                    tmp = ProjMan.get_plant(ts.Id).GetInfo
                    ' The lock flag tells whether this rack has already been unlocked.
                    _loggedIn = ProjMan.get_plant(ts.Id).GetLock
                    _firmwareVersion = tmp.FirmwareVersion

                    ' A login is needed only when the rack has a non-empty password that differs
                    ' from the project's. A rack with no password, or with the same password as
                    ' the project, goes straight to the else branch further down.
                    If Not String.IsNullOrEmpty(tmp.Password) AndAlso tmp.Password <> ProjMan.myAudio.INFO.Password Then
                        If Not _loggedIn Then

                            ' Login receives the decPWD result of the rack's stored password and
                            ' the rack Id; the outcome comes back through LockedRackLoginResult,
                            ' and a forgot-password request through ForgotPasswordRequested.
                            Dim li As New Login(_tempInfoProj, decPWD(tmp.Password), Nothing, ts.Id)

                            AddHandler li.LockedRackLoginResult, AddressOf OnLockedRackLoginResult
                            AddHandler li.ForgotPasswordRequested, AddressOf OnForgotPasswordRequested

                            ' LayoutControlItem6 of the Login control is hidden for this
                            ' rack-unlock use.
                            li.LayoutControlItem6.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                            _currentControl = li

                            LayoutControlBtnSave.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                            LayoutControlBtnDiscard.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                            _currentControl.Dock = DockStyle.Fill
                            PanelControlSettings.Controls.Clear()
                            PanelControlSettings.Controls.Add(_currentControl)

                        Else

                            ' Rack already unlocked: the same firmware check as every other branch
                            ' comes next.
                            If String.IsNullOrEmpty(_firmwareVersion) Then
                                Dim sf As New SelectFimware(selNode.PlantId)
                                _currentControl = sf
                                AddHandler sf.OnFirmwareSelectedResult, AddressOf OnFirmwareSelectedResult
                                LayoutControlBtnSave.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                                LayoutControlBtnDiscard.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                                _currentControl.Dock = DockStyle.Fill
                                PanelControlSettings.Controls.Clear()
                                PanelControlSettings.Controls.Add(_currentControl)

                            Else
                                Dim list = ProjMan.get_plant_list()
                                ' The lock flag is set on ts, and ts is then written back into
                                ' plant_list at the entry with the same Id, so the list holds the
                                ' record with the flag set.
                                ts.SetLock(True)
                                Dim index As Integer = list.FindIndex(Function(a) a.Id = ts.Id)
                                list(index) = ts
                                ' The rack editor is built from the info read above, not from ts.
                                _currentControl = New SettingSinglePlant(tmp, False, False, ts.Id, selNode)

                                ' Rack renames are passed to OnRackNameChanged.
                                AddHandler DirectCast(_currentControl, SettingSinglePlant).NameChanged, AddressOf OnRackNameChanged

                                ' The audio configuration is given this plant's source and
                                ' destination repositories, together with the plant itself.
                                DirectCast(_currentControl, SettingSinglePlant).AudioConfiguration.Setup(ProjMan.get_repo(header.RepoType.Source, ts),
                                                                                                  ProjMan.get_repo(header.RepoType.Dest, ts), ts)


                                LayoutControlBtnSave.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                                LayoutControlBtnDiscard.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

                            End If

                        End If

                    Else

                        ' No rack-specific password applies, so no login is asked for; the rack
                        ' still goes through the firmware check.
                        If String.IsNullOrEmpty(_firmwareVersion) Then
                            Dim sf As New SelectFimware(selNode.PlantId)
                            _currentControl = sf
                            AddHandler sf.OnFirmwareSelectedResult, AddressOf OnFirmwareSelectedResult
                            LayoutControlBtnSave.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                            LayoutControlBtnDiscard.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                            _currentControl.Dock = DockStyle.Fill
                            PanelControlSettings.Controls.Clear()
                            PanelControlSettings.Controls.Add(_currentControl)

                        Else
                            Dim list = ProjMan.get_plant_list()
                            ' FindIndex returns -1 when no plant in the list has ts.Id; the editor
                            ' is built only when the rack is found.
                            Dim index As Integer = list.FindIndex(Function(a) a.Id = ts.Id)

                            If index >= 0 Then

                                ' As in the unlocked-rack path, the lock flag is set and ts is
                                ' stored back into plant_list before the editor is built.
                                ts.SetLock(True)
                                list(index) = ts
                                _currentControl = New SettingSinglePlant(tmp, False, False, ts.Id, selNode)

                                AddHandler DirectCast(_currentControl, SettingSinglePlant).NameChanged, AddressOf OnRackNameChanged
                                DirectCast(_currentControl, SettingSinglePlant).AudioConfiguration.Setup(ProjMan.get_repo(header.RepoType.Source, ts),
                                                                                                  ProjMan.get_repo(header.RepoType.Dest, ts), ts)


                                LayoutControlBtnSave.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                                LayoutControlBtnDiscard.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                            End If
                        End If


                    End If

                ' All keyboard and console models share the one KeyboardControl editor.
                Case TypeComponent.KBD1, TypeComponent.KBD6, TypeComponent.KBDD, TypeComponent.BM7V2,
                         TypeComponent.BM1V2, TypeComponent.BMD2, TypeComponent.KBVVF, TypeComponent.KBVVFP, TypeComponent.KBISP1000, TypeComponent.KBATI1000

                    Dim tmp As New ProjectInfoModule.tINFO
                    tmp = ProjMan.get_plant(ts.Id).GetInfo
                    _firmwareVersion = tmp.FirmwareVersion

                    If String.IsNullOrEmpty(_firmwareVersion) Then
                        Dim sf As New SelectFimware(selNode.PlantId)
                        _currentControl = sf
                        AddHandler sf.OnFirmwareSelectedResult, AddressOf OnFirmwareSelectedResult
                        LayoutControlBtnSave.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                        LayoutControlBtnDiscard.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                        _currentControl.Dock = DockStyle.Fill
                        PanelControlSettings.Controls.Clear()
                        PanelControlSettings.Controls.Add(_currentControl)

                    Else
                        Dim keyboardID = ProjMan.get_indice_impianto(ts)
                        Dim listKBDS = ts.tastiere
                        ' The keyboard is the entry in ts.tastiere whose address (get_id) equals the
                        ' node's kbdID; FirstOrDefault yields the type's default when none
                        ' matches.
                        Dim kbd As Keyboards.Keyboard = listKBDS.FirstOrDefault(Function(a1) CInt(a1.get_id()) = selNode.kbdID)

                        _currentControl = New KeyboardControl(kbd, ts, selNode)
                        ' Keyboard edits come back through Result to OnUpdateKeyboard.
                        AddHandler DirectCast(_currentControl, KeyboardControl).Result, AddressOf OnUpdateKeyboard

                        LayoutControlBtnSave.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                        LayoutControlBtnDiscard.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

                    End If
                Case TypeComponent.EV6Z
                    Dim tmp As New ProjectInfoModule.tINFO
                    tmp = ProjMan.get_plant(ts.Id).GetInfo
                    _firmwareVersion = tmp.FirmwareVersion

                    If String.IsNullOrEmpty(_firmwareVersion) Then
                        Dim sf As New SelectFimware(selNode.PlantId)
                        _currentControl = sf
                        AddHandler sf.OnFirmwareSelectedResult, AddressOf OnFirmwareSelectedResult
                        LayoutControlBtnSave.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                        LayoutControlBtnDiscard.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                        _currentControl.Dock = DockStyle.Fill
                        PanelControlSettings.Controls.Clear()
                        PanelControlSettings.Controls.Add(_currentControl)
                    Else

                        ' The EV6Z editor works on the plant's slu and its Id.
                        _currentControl = New Ev6zControl(ts.plant_slu, ts.Id, selNode)

                        LayoutControlBtnSave.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                        LayoutControlBtnDiscard.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                        AddHandler DirectCast(_currentControl, Ev6zControl).result, AddressOf OnUpateEv6zControl

                    End If
                Case TypeComponent.EV8Z
                    Dim tmp As New ProjectInfoModule.tINFO
                    tmp = ProjMan.get_plant(ts.Id).GetInfo
                    _firmwareVersion = tmp.FirmwareVersion
                    If String.IsNullOrEmpty(_firmwareVersion) Then
                        Dim sf As New SelectFimware(selNode.PlantId)
                        _currentControl = sf
                        AddHandler sf.OnFirmwareSelectedResult, AddressOf OnFirmwareSelectedResult
                        LayoutControlBtnSave.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                        LayoutControlBtnDiscard.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                        _currentControl.Dock = DockStyle.Fill
                        PanelControlSettings.Controls.Clear()
                        PanelControlSettings.Controls.Add(_currentControl)
                    Else
                        ' The EV8Z editor gets the lista_ecu entry whose bus equals the node's
                        ' full Bus string.
                        _currentControl = New Ev8zControl(ts.lista_ecu.FirstOrDefault(Function(a1) a1.bus = selNode.Bus), selNode)
                        LayoutControlBtnSave.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                        LayoutControlBtnDiscard.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                        AddHandler DirectCast(_currentControl, Ev8zControl).result, AddressOf OnUpateEv8zControl
                    End If
                Case TypeComponent.MZA, TypeComponent.MZAB, TypeComponent.MZV2
                    Dim tmp As New ProjectInfoModule.tINFO
                    tmp = ProjMan.get_plant(ts.Id).GetInfo
                    _firmwareVersion = tmp.FirmwareVersion

                    If String.IsNullOrEmpty(_firmwareVersion) Then
                        Dim sf As New SelectFimware(selNode.PlantId)
                        _currentControl = sf
                        AddHandler sf.OnFirmwareSelectedResult, AddressOf OnFirmwareSelectedResult
                        LayoutControlBtnSave.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                        LayoutControlBtnDiscard.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                        _currentControl.Dock = DockStyle.Fill
                        PanelControlSettings.Controls.Clear()
                        PanelControlSettings.Controls.Add(_currentControl)
                    Else
                        ' The slot position is the third colon-separated field of Bus. For
                        ' example, "x:y:3" splits into {"x","y","3"}, which gives 3. A Bus with
                        ' fewer than three fields throws, and the outer Catch logs it.
                        Dim slotPos As Integer = CType(selNode.Bus.Split(":")(2), Integer)
                        Dim isOutput As Boolean = False
                        Dim mml As MmlModule.MmlBus = Nothing
                        Dim zac As ZacModule.ZacZone = Nothing

                        ' Under an EV6Z, slots live on ts.plant_slu. GetNextMML fills mml from slotPos,
                        ' and the zone module counts as an output when that mml has a slotZac.
                        If selNode.ParentType = TypeComponent.EV6Z Then
                            ts.plant_slu.GetNextMML(mml, slotPos)
                            If Not mml.slotZac Is Nothing Then
                                isOutput = True
                            End If
                            zac = ts.plant_slu.slot(slotPos)
                        ElseIf selNode.ParentType = TypeComponent.EV8Z Then
                            ' The parent bus is the prefix up to and including the last colon. For
                            ' "x:y:3", LastIndexOf gives 3 and Substring(0, 4) gives "x:y:", the
                            ' start of its own ecu's bus ("x:y:1").
                            Dim bus As String = selNode.Bus.Substring(0, selNode.Bus.LastIndexOf(":") + 1)
                            Dim ecu As EcuModule.Ecu = ts.lista_ecu.FirstOrDefault(Function(ecu1) ecu1.bus.StartsWith(bus))

                            ' The matched ecu is used only when its bus is not blank; otherwise
                            ' zac and mml stay Nothing and isOutput stays False.
                            If Not String.IsNullOrWhiteSpace(ecu.bus) Then
                                zac = ecu.slot(slotPos)
                                ecu.GetNextMML(mml, slotPos)
                                If Not mml.slotZac Is Nothing Then
                                    isOutput = True
                                End If
                            End If
                        End If

                        ' The zone record's tipo_zac is set from the node type ("A", "AB" or "V2")
                        ' before it is handed to the editor.
                        If selNode.Type = TypeComponent.MZA Then
                            zac.tipo_zac = "A"
                        ElseIf selNode.Type = TypeComponent.MZAB Then
                            zac.tipo_zac = "AB"
                        ElseIf selNode.Type = TypeComponent.MZV2 Then
                            zac.tipo_zac = "V2"
                        End If

                        ' ZacControl receives the zone slot, the neighbouring music slot found
                        ' above, the plant Id and the output flag.
                        _currentControl = New ZacControl(zac, mml, ts.Id, isOutput, selNode)

                        LayoutControlBtnSave.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                        LayoutControlBtnDiscard.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                        AddHandler DirectCast(_currentControl, ZacControl).result, AddressOf OnUpateZacControl
                    End If
                Case TypeComponent.MIU
                    Dim tmp As New ProjectInfoModule.tINFO
                    tmp = ProjMan.get_plant(ts.Id).GetInfo
                    _firmwareVersion = tmp.FirmwareVersion
                    If String.IsNullOrEmpty(_firmwareVersion) Then
                        Dim sf As New SelectFimware(selNode.PlantId)
                        _currentControl = sf
                        AddHandler sf.OnFirmwareSelectedResult, AddressOf OnFirmwareSelectedResult
                        LayoutControlBtnSave.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                        LayoutControlBtnDiscard.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                        _currentControl.Dock = DockStyle.Fill
                        PanelControlSettings.Controls.Clear()
                        PanelControlSettings.Controls.Add(_currentControl)
                    Else

                        ' The slot is found the same way as for zone modules: the third Bus field
                        ' selects the MIU by MiuPos.
                        Dim slotPos As Integer = CType(selNode.Bus.Split(":")(2), Integer)
                        Dim listMiu As New List(Of MiuModule.MiuBus)
                        If selNode.ParentType = TypeComponent.EV6Z Then
                            listMiu = ts.plant_slu.get_mius()
                        ElseIf selNode.ParentType = TypeComponent.EV8Z Then
                            Dim bus As String = selNode.Bus.Substring(0, selNode.Bus.LastIndexOf(":") + 1)
                            Dim ecu As EcuModule.Ecu = ts.lista_ecu.FirstOrDefault(Function(ecu1) ecu1.bus.StartsWith(bus))
                            listMiu = ecu.get_mius()
                        End If
                        ' FirstOrDefault yields the default when no MIU in the chosen list sits at
                        ' slotPos.
                        Dim muX As MiuModule.MiuBus = listMiu.FirstOrDefault(Function(lp As MiuModule.MiuBus) lp.MiuPos = slotPos)

                        _currentControl = New MultiInputsAndOutpus(muX, ts, selNode)

                        LayoutControlBtnSave.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                        LayoutControlBtnDiscard.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                        AddHandler DirectCast(_currentControl, MultiInputsAndOutpus).result, AddressOf OnUpateMusicControl
                    End If
                Case TypeComponent.MCM
                    Dim tmp As New ProjectInfoModule.tINFO
                    tmp = ProjMan.get_plant(ts.Id).GetInfo
                    _firmwareVersion = tmp.FirmwareVersion
                    If String.IsNullOrEmpty(_firmwareVersion) Then
                        Dim sf As New SelectFimware(selNode.PlantId)
                        _currentControl = sf
                        AddHandler sf.OnFirmwareSelectedResult, AddressOf OnFirmwareSelectedResult
                        LayoutControlBtnSave.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                        LayoutControlBtnDiscard.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                        _currentControl.Dock = DockStyle.Fill
                        PanelControlSettings.Controls.Clear()
                        PanelControlSettings.Controls.Add(_currentControl)
                    Else
                        Dim slotPos As Integer = CType(selNode.Bus.Split(":")(2), Integer)
                        Dim mml As MmlModule.MmlBus = Nothing
                        Dim zac As ZacModule.ZacZone = Nothing
                        If selNode.ParentType = TypeComponent.EV6Z Then
                            ' The reverse of the zone-module case: the music module is the slot
                            ' itself, and GetPrevZAC fills zac with the zone module before it.
                            mml = ts.plant_slu.slot(slotPos)
                            ts.plant_slu.GetPrevZAC(zac, slotPos)
                        ElseIf selNode.ParentType = TypeComponent.EV8Z Then
                            Dim bus As String = selNode.Bus.Substring(0, selNode.Bus.LastIndexOf(":") + 1)
                            Dim ecu As EcuModule.Ecu = ts.lista_ecu.FirstOrDefault(Function(ecu1) ecu1.bus.StartsWith(bus))
                            If Not String.IsNullOrWhiteSpace(ecu.bus) Then
                                mml = ecu.slot(slotPos)
                                ecu.GetPrevZAC(zac, slotPos)
                            End If
                        End If
                        ' MusicControl receives the music slot and its preceding zone slot; edits
                        ' return through result to OnUpdateMMLControl.
                        _currentControl = New MusicControl(mml, zac, selNode)
                        LayoutControlBtnSave.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                        LayoutControlBtnDiscard.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                        AddHandler DirectCast(_currentControl, MusicControl).result, AddressOf OnUpdateMMLControl
                    End If
                ' Nodes of type NONE hide both buttons and return before the shared hosting step,
                ' so no control is added to the panel.
                Case TypeComponent.NONE
                    LayoutControlBtnSave.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                    LayoutControlBtnDiscard.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                    Return
            End Select

            ' Shared step for every branch that did not return: the chosen control fills the
            ' panel, is sized to it, and replaces whatever the panel held.
            _currentControl.Dock = DockStyle.Fill
            _currentControl.Size = PanelControlSettings.Size
            PanelControlSettings.Controls.Clear()
            PanelControlSettings.Controls.Add(_currentControl)

            ' Memory use is logged after each panel switch, alongside the forced collection done
            ' at the start.
            LogMemoryUsage("memoire")

        Catch ex As Exception
            ' Every failure is logged with its full text. Only an OutOfMemoryException also gets a
            ' message to the user; any other error leaves the panel as it was when the error
            ' occurred.
            LoggerHelper.LogError("showSelectedControl crash: " & ex.ToString)
            If TypeOf ex Is OutOfMemoryException Then

                ' The partly built control is disposed and memory collected before the user is
                ' told to free RAM.
                If _currentControl IsNot Nothing Then _currentControl.Dispose()
                GC.Collect()

                FlyoutMessageHelper.Show(Localize("Memory Error"),
                                         Localize("There is not enough free RAM memory to create the control. Please close unused tabs or restart the application."),
                                         FlyoutMessageHelper.FlyoutMessageType.Error)
            End If
        End Try

    End Sub

End Class
