Imports TORVEREX

Partial Public Class ZacControl
	Implements InterfaceSettingsControl
	Implements ILocalizable
	Implements IUnsavedChanges
	''' <summary>
	''' Replaces the working copy with a fresh copy of the snapshot taken at construction or at the
	''' last save, and writes it to the project at once. The controls are not reloaded here.
	''' </summary>
	Public Sub RevertState() Implements IUnsavedChanges.RevertState
		meZAC = CopytZAC(OrginalZac)
		ProjMan.save_zac(_plantId, meZAC)
	End Sub


	''' <summary>
	''' Raised with OK after a save and with Cancel on discard. It carries the working ZAC, the MML
	''' object and the tree node given to the constructor.
	''' </summary>
	Public Event result(dr As DialogResult, zac As ZacModule.ZacZone, mml As MmlModule.MmlBus, node As FocusedNodeInfo)
	''' <summary>
	''' Working copy that the controls edit. save_state writes it to the project.
	''' </summary>
	Dim meZAC As ZacModule.ZacZone = Nothing
	''' <summary>
	''' Snapshot used by RevertState and by HasUnsavedChanges. It is retaken through CopytZAC after
	''' each save, so "unsaved" always means "changed since the last save or load".
	''' </summary>
	Dim OrginalZac As ZacModule.ZacZone = Nothing
	''' <summary>
	''' Address-book id selected at load or last save, compared as a string in HasUnsavedChanges.
	''' </summary>
	Dim originalAdressbook As String
	Dim meMML As MmlModule.MmlBus = Nothing
	''' <summary>
	''' Hardware monitoring values shared by the constructor, save_state, the MZv2 toggle and
	''' HasUnsavedChanges. Each of them overwrites parts of it.
	''' </summary>
	Dim zac_settings As ZacModule.ZacSettings
	''' <summary>
	''' Index of the last expanded input, starting at 0. It is held as Object, so the comparisons in
	''' OnNotifyExpanded are late-bound.
	''' </summary>
	Private _lastIndex As Object = 0

	Private _node As FocusedNodeInfo

	Private _plantId As Integer

	''' <summary>
	''' Declared WithEvents so that assigning it in update_buttons hooks LocalMiuSelected to
	''' UpdateContactOutput. Dispose unhooks and disposes it.
	''' </summary>
	Private WithEvents _contactOutput1 As ContactOutput

	Private WithEvents _contactOutput2 As ContactOutput

	Private Sub OnCultureChanged()
		Localize()
	End Sub


	''' <summary>
	''' Order matters. The layout must exist before Localize. meZAC must be set before LoadMusicAux
	''' and update_window read it. update_window must have built the two input items before CopytZAC
	''' reads them for the first snapshot.
	''' </summary>
	Sub New(ByVal cfgZAC As ZacModule.ZacZone, ByVal cfgMML As MmlModule.MmlBus, ByVal plantId As Integer, ByVal enableMML As Boolean, Optional node As FocusedNodeInfo = Nothing)

		InitializeComponent()

		Localize()

		' Relabels the control whenever the culture changes. Dispose removes this handler so the
		' static event does not keep the control alive.
		AddHandler Translator.CultureChanged, AddressOf OnCultureChanged
		AddHandler Me.Disposed, Sub(s, e) RemoveHandler Translator.CultureChanged, AddressOf OnCultureChanged

		' The amplifier picture appears only in plant projects. Configuration projects hide its
		' layout cell entirely so the space collapses.
		If (ProjMan.get_project_info().projectType = ProjectType.PLANT) Then
			ZacPicture.Image = My.Resources.GlobalResources.MZAB_VA
		ElseIf (ProjMan.get_project_info().projectType = ProjectType.CONFIGURATION) Then
			ZacPicture.Image = Nothing
			LayoutControlItem2.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
		End If

		AddHandler Me.MusicEquilazer.NofityEnableChanged, AddressOf OnMusicEnableChanged
		If node IsNot Nothing Then
			_node = node
		End If

		ZacInfo1.Description = cfgZAC.name
		ZacInfo1.BusId = cfgZAC.bus
		Me.ckEnableAmp.Visible = True
		Me.ckEnableAmp.Checked = True
		Me.ckEnableAmp.EditValue = True

		Me.ckEnabledControlSecondLine.Visible = False
		Me.layEnableMZv2.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never


		meZAC = cfgZAC
		_plantId = plantId
		meMML = cfgMML

		' Takes the third colon-separated part of the bus and adds one. For example, bus "1:2:3"
		' gives 4, and replacing the part after the last colon gives fakeBus "1:2:4".
		Dim fakeBus As Integer = CInt(meZAC.bus.Split(":"c)(2) + 1)
		meMML.fakeBus = meZAC.bus.Remove(meZAC.bus.LastIndexOf(":") + 1) + fakeBus.ToString
		' When MML is not enabled on this ZAC, the MML gets a generated name such as
		' "MCM-VA_1_2_4", with monitoring and MVL off and all equalizer and output levels at 0.
		If Not meZAC.en_mml Then
			meMML.name = "MCM-VA_" + meMML.fakeBus.Replace(":", "_")
			meMML.integrita_ctrl = False
			meMML.en_mvl = False
			meMML.eq_vol = 0
			meMML.eq_treb = 0
			meMML.eq_mid = 0
			meMML.eq_bass = 0
			meMML.out_vol = 0
		End If

		zac_settings = meZAC.settings
		' A negative test window means the stored settings are unusable, so the project defaults
		' replace them.
		If zac_settings.line_test_window < 0 Then
			'300411 non dovrebbe esserci lo 0
			zac_settings = ProjMan.get_default_zac_settings()
		End If
		' Settings with every monitoring value at zero are treated as never configured and also
		' fall back to the project defaults.
		If zac_settings.line_test_window = 0 AndAlso
				zac_settings.line_fail_threshold = 0 AndAlso
				zac_settings.line_v = 0 AndAlso
				zac_settings.delta_v = 0 AndAlso
				zac_settings.delta_load = 0 Then
			zac_settings = ProjMan.get_default_zac_settings()
		End If

		' Type "A" hides the second-line and auto-volume rows. "V2" keeps the second-line row but
		' hides auto volume and forces the test window and shown voltage to 129. Any other type
		' shows both rows and the stored line voltage.
		If cfgZAC.tipo_zac = "A" Then
			layEnableSecondLine.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
			laySelfAdjuctVolume.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
			HardwareSetup.Voltage = zac_settings.line_v
		Else
			layEnableSecondLine.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
			laySelfAdjuctVolume.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
			If cfgZAC.tipo_zac = "V2" Then
				laySelfAdjuctVolume.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
				zac_settings.line_test_window = 129
				HardwareSetup.Voltage = 129
			Else
				HardwareSetup.Voltage = zac_settings.line_v
			End If
		End If

		' DeltaFail comes from delta_load and AmpliFail from delta_v. save_state reads them back
		' in the same pairing.
		HardwareSetup.DeltaFail = zac_settings.delta_load
		HardwareSetup.AmpliFail = zac_settings.delta_v
		HardwareSetup.NumberError = zac_settings.line_fail_threshold

		' Writes back any defaults or V2 override chosen above, so the snapshot taken at the end
		' already contains them.
		meZAC.settings = zac_settings

		meMML.slotZac = meZAC.bus

		' Shows or hides the MCM source option in the music panel according to the caller's flag.
		Me.MusicEquilazer.EnableMCM = enableMML
		Me.MusicEquilazer.SetMCMVisible(enableMML)

		LoadMusicAux()

		update_window()

		' Fills the list with the valid ids, then selects the id of the first used address-book
		' entry whose oid equals this ZAC's Oid. If nothing matches, no id is selected.
		comboBox.Properties.Items.AddRange(ProjMan.GetValidDabIdList())
		For Each dabEntry In ProjMan.get_dab_entries().Where(Function(x) x.isUsed())
			Dim dest = dabEntry.get_dest()
			Dim entryId = dabEntry.get_id()
			If cfgZAC.Oid = dabEntry.get_oid() Then
				Dim id = dabEntry.get_id().ToString
				comboBox.EditValue = id
				Exit For
			End If
		Next

		' Recorded after the selection so that an untouched combo box never reports a change.
		originalAdressbook = comboBox.EditValue

		' Copies the second-line toggles as update_window left them. The snapshot below then
		' matches what the controls show.
		meZAC.en_seconda_linea = ckEnableSecondLine.Checked
		meZAC.line2_ctrl = ckEnabledControlSecondLine.Checked
		OrginalZac = CopytZAC(meZAC)
	End Sub

	''' <summary>
	''' Builds a new tZAC field by field. The sacMaster list is duplicated so that later edits to
	''' the working copy do not reach the snapshot.
	''' </summary>
	Private Function CopytZAC(ByVal source As ZacModule.ZacZone) As ZacModule.ZacZone
		Dim copiedZac As New ZacModule.ZacZone()
		copiedZac.id = source.id
		copiedZac.name = source.name
		copiedZac.bass = source.bass
		copiedZac.treb = source.treb
		copiedZac.mid = source.mid
		copiedZac.vol = source.vol
		copiedZac.music = source.music
		copiedZac.bus = source.bus
		copiedZac.amp_ctrl = source.amp_ctrl
		copiedZac.line_ctrl = source.line_ctrl
		copiedZac.auto_vol = source.auto_vol
		copiedZac.sacMaster = New List(Of String)(source.sacMaster)
		copiedZac.music_vol = source.music_vol


		copiedZac.en_seconda_linea = source.en_seconda_linea
		copiedZac.line2_ctrl = source.line2_ctrl
		copiedZac.aux1 = source.aux1
		copiedZac.aux2 = source.aux2
		copiedZac.MusicAuxL = source.MusicAuxL
		copiedZac.en_mml = source.en_mml
		copiedZac.abilita_box_mml = source.abilita_box_mml
		copiedZac.Oid = source.Oid
		copiedZac.tipo_zac = source.tipo_zac
		copiedZac.Notes = source.Notes
		copiedZac.MasterMessage1 = source.MasterMessage1
		copiedZac.MasterMessage2 = source.MasterMessage2
		copiedZac.Message1 = source.Message1
		copiedZac.Message2 = source.Message2

		' settings is assigned as it is. No field-by-field copy is made here.
		copiedZac.settings = source.settings

		' A GPI whose pack has a name is copied with ComponentComparer. Otherwise the value is
		' read from the matching input control, which must already have been added by
		' update_buttons. getPack runs before getGPI in this path.
		If source.ContactInput1.exPack.name IsNot Nothing Then
			copiedZac.setGPI0((ComponentComparer.CopyGpi(source.ContactInput1)))
		Else
			DirectCast(DirectCast(LayoutControlGroupInputs.Items(0), DevExpress.XtraLayout.LayoutControlItem).Control, SettingSingleInput).getPack()
			copiedZac.ContactInput1 = DirectCast(DirectCast(LayoutControlGroupInputs.Items(0), DevExpress.XtraLayout.LayoutControlItem).Control, SettingSingleInput).getGPI

		End If

		If source.ContactInput2.exPack.name IsNot Nothing Then
			copiedZac.setGPI1(ComponentComparer.CopyGpi(source.ContactInput2))
		Else
			DirectCast(DirectCast(LayoutControlGroupInputs.Items(1), DevExpress.XtraLayout.LayoutControlItem).Control, SettingSingleInput).getPack()
			copiedZac.ContactInput2 = DirectCast(DirectCast(LayoutControlGroupInputs.Items(1), DevExpress.XtraLayout.LayoutControlItem).Control, SettingSingleInput).getGPI

		End If


		Return copiedZac
	End Function

	''' <summary>
	''' Fixes the music row at 60 pixels when music is enabled and 35 when it is not. MinSize and
	''' MaxSize are set equal, with width 0 so the width stays free.
	''' </summary>
	Private Sub OnMusicEnableChanged(arg1 As Boolean)
		Dim iHeight As Integer
		If arg1 = True Then
			iHeight = 60
		Else
			iHeight = 35
		End If
		layMusic.MinSize = New Size(0, iHeight)
		layMusic.MaxSize = New Size(0, iHeight)
	End Sub


	''' <summary>
	''' The second-line monitoring toggle and the auto-volume choice are usable only while the
	''' second line is enabled.
	''' </summary>
	Sub EnableSecondaLineaStuff(ByVal bEnable As Boolean)
		ckEnabledControlSecondLine.Enabled = bEnable
		ckAdjustVolume.Enabled = bEnable
	End Sub

	''' <summary>
	''' Line-2 monitoring is shown as on only when both the second line and line2_ctrl are set.
	''' </summary>
	Sub LoadCtrlSecondaLinea()
		If meZAC.en_seconda_linea Then
			If meZAC.line2_ctrl Then
				ckEnabledControlSecondLine.Checked = True
			Else
				ckEnabledControlSecondLine.Checked = False
			End If
		Else
			ckEnabledControlSecondLine.Checked = False
		End If
	End Sub
	Sub SaveSecondaLinea()
		meZAC.en_seconda_linea = Me.ckEnableSecondLine.Checked
		meZAC.line2_ctrl = Me.ckEnabledControlSecondLine.Checked
	End Sub


	''' <summary>
	''' When music is on, each set source flag selects that source in turn. If several flags are
	''' set, the last one tested wins, in the order aux1, aux2, MCM. When music is off, no source is
	''' selected and the volume is reset to -3 in both the panel and the working copy.
	''' </summary>
	Sub LoadMusicAux()
		If meZAC.music Then
			If meZAC.aux1 Then
				Me.MusicEquilazer.Aux1 = True
				Me.MusicEquilazer.Aux2 = False
				Me.MusicEquilazer.AuxMCM = False
				Me.MusicEquilazer.Volume.SelectedValue = meZAC.music_vol
			End If
			If meZAC.aux2 Then
				Me.MusicEquilazer.Aux1 = False
				Me.MusicEquilazer.Aux2 = True
				Me.MusicEquilazer.AuxMCM = False
				Me.MusicEquilazer.Volume.SelectedValue = meZAC.music_vol
			End If
			If meZAC.MusicAuxL Then
				Me.MusicEquilazer.Aux1 = False
				Me.MusicEquilazer.Aux2 = False
				Me.MusicEquilazer.AuxMCM = True
				Me.MusicEquilazer.Volume.SelectedValue = meZAC.music_vol
			End If
		Else
			Me.MusicEquilazer.Aux1 = False
			Me.MusicEquilazer.Aux2 = False
			Me.MusicEquilazer.AuxMCM = False
			Me.MusicEquilazer.Volume.SelectedValue = -3
			meZAC.music_vol = -3
		End If
	End Sub
	''' <summary>
	''' Reads source, on-state and volume from the panel. Turning music off also collapses the row
	''' and clears aux1, aux2 and the volume back to -3. auxl keeps the panel's MCM value.
	''' </summary>
	Sub SaveMusicAux()
		meZAC.aux1 = Me.MusicEquilazer.Aux1
		meZAC.aux2 = Me.MusicEquilazer.Aux2
		meZAC.MusicAuxL = Me.MusicEquilazer.AuxMCM

		meZAC.music = Me.MusicEquilazer.IsChecked
		meZAC.music_vol = Me.MusicEquilazer.Volume.SelectedValue

		If meZAC.music = False Then
			OnMusicEnableChanged(False)
			meZAC.aux1 = False
			meZAC.aux2 = False
			meZAC.music_vol = -3
		End If

	End Sub


	''' <summary>
	''' Selects the radio item whose value equals auto_vol. For example, auto_vol 6 checks "+6 dB".
	''' The stored value must be 0, 3, 6 or 9 for an item to be found.
	''' </summary>
	Sub LoadAutoVolRadioBut()
		If meZAC.en_seconda_linea Then
			ckAdjustVolume.Items.FirstOrDefault(Function(x) x.Value = meZAC.auto_vol.ToString()).CheckState = CheckState.Checked
		Else
			ckAdjustVolume.UnCheckAll()
			Me.ckAdjustVolume.Enabled = False
		End If
	End Sub
	''' <summary>
	''' Runs only while the list is enabled, that is while the second line is on. It parses the
	''' checked item's value, so "+9 dB" stores 9. With every item unchecked the first item's value
	''' (0 dB) is stored, the one that enabling the second line checks when nothing is checked.
	''' </summary>
	Sub SaveutoVolRadioBut()
		Dim checkedItems = Me.ckAdjustVolume.Items
		Dim value_ As Object
		If Me.ckAdjustVolume.Enabled Then
			value_ = If(checkedItems.FirstOrDefault(Function(x) x.CheckState = CheckState.Checked), checkedItems(0)).Value
			meZAC.auto_vol = Integer.Parse(value_)
		End If
	End Sub

	''' <summary>
	''' Pushes the working copy into the controls. The MZv2 toggle reads as on for any test window
	''' of 128 or more. Each call to update_buttons adds two new input items.
	''' </summary>
	Sub update_window()
		zac_settings = meZAC.settings
		ckEnabledMZv2.CheckState = If(meZAC.settings.line_test_window >= 128, CheckState.Checked, CheckState.Unchecked)
		' For "AB", setting the check fires SECONDA_LINEA_EN_CheckedChanged first, which may
		' pre-select 0 dB. LoadAutoVolRadioBut then replaces it with the stored value, since the
		' list allows a single check. For "V2", two HardwareSetup rows are hidden.
		If meZAC.tipo_zac = "AB" Then
			ckEnableSecondLine.Checked = meZAC.en_seconda_linea
			EnableSecondaLineaStuff(meZAC.en_seconda_linea)
			LoadCtrlSecondaLinea()
			LoadAutoVolRadioBut()
		ElseIf meZAC.tipo_zac = "A" Then
			ckEnableSecondLine.Checked = False
			ckEnabledControlSecondLine.Checked = False
			layEnableSecondLine.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
			laySelfAdjuctVolume.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
		ElseIf meZAC.tipo_zac = "V2" Then
			HardwareSetup.LayoutControlItem4.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
			ckEnableSecondLine.Checked = meZAC.en_seconda_linea
			HardwareSetup.LayoutControlItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
		End If

		' Setting these checks fires the amplifier and line handlers, which choose which
		' HardwareSetup rows are visible.
		ckEnableAmp.Checked = meZAC.amp_ctrl
		Equalizer.Setup(meZAC.vol, meZAC.bass, meZAC.mid, meZAC.treb, "Equalizer", 15)
		ckEnableLine.Checked = meZAC.line_ctrl
		update_buttons()

		MusicEquilazer.IsChecked = meZAC.music

	End Sub

	Function returnZAC() As ZacModule.ZacZone
		Return meZAC
	End Function

	''' <summary>
	''' Control values are copied into the working copy, the inputs are validated and
	''' priority-checked, and the result is written to the project. A new snapshot is then taken and
	''' OK is raised. The snapshot and the address-book baseline are updated here, so
	''' HasUnsavedChanges reports false right after a save.
	''' </summary>
	Sub save_state()

		originalAdressbook = comboBox.EditValue
		Dim eq As Types.audioBUS = Equalizer.getEQ()

		SaveSecondaLinea()
		zac_settings.delta_load = HardwareSetup.DeltaFail
		zac_settings.delta_v = HardwareSetup.AmpliFail
		zac_settings.line_fail_threshold = HardwareSetup.NumberError
		' The voltage field goes back where the constructor took it from: the test window on a V2
		' amplifier (129), the line voltage on the others.
		If meZAC.tipo_zac = "V2" Then
			zac_settings.line_test_window = HardwareSetup.Voltage
		Else
			zac_settings.line_v = HardwareSetup.Voltage
		End If

		meZAC.settings = zac_settings

		meZAC.name = ZacInfo1.Description
		meZAC.bus = ZacInfo1.BusId
		meZAC.amp_ctrl = ckEnableAmp.Checked
		meZAC.bass = eq.bass
		meZAC.line_ctrl = ckEnableLine.Checked
		meZAC.mid = eq.mid
		meZAC.treb = eq.treb
		meZAC.vol = eq.vol


		meZAC.ContactInput1 = saveGPI(0)
		meZAC.ContactInput2 = saveGPI(1)

		' An enabled input whose priority breaks the rules is reset to its initial GPIOtoZAC
		' state. Its control is reset to match, so the invalid setting is not stored.
		If meZAC.ContactInput1.ENABLE <> 0 AndAlso Not checkPriority(meZAC.ContactInput1) Then
			meZAC.ContactInput1.init_gpi(header.PackType.GPIOtoZAC, False)
			Dim ctrl = DirectCast(DirectCast(LayoutControlGroupInputs.Items(0), DevExpress.XtraLayout.LayoutControlItem).Control, SettingSingleInput)
			ctrl.setGPI()
			ctrl.getGPI()
			ctrl.ResetInput()
		End If
		If meZAC.ContactInput2.ENABLE <> 0 AndAlso Not checkPriority(meZAC.ContactInput2) Then
			meZAC.ContactInput2.init_gpi(header.PackType.GPIOtoZAC, False)
			Dim ctrl = DirectCast(DirectCast(LayoutControlGroupInputs.Items(1), DevExpress.XtraLayout.LayoutControlItem).Control, SettingSingleInput)
			ctrl.setGPI()
			ctrl.getGPI()
			ctrl.ResetInput()
		End If

		' Auto volume is stored only for "AB" amplifiers. For other types auto_vol stays as
		' loaded.
		If meZAC.tipo_zac = "AB" Then
			SaveutoVolRadioBut()
		End If

		SaveMusicAux()

		ProcessAndAddDabEntries()

		ProjMan.save_zac(_plantId, meZAC)

		OrginalZac = CopytZAC(meZAC)
		RaiseEvent result(Windows.Forms.DialogResult.OK, meZAC, meMML, _node)
	End Sub

	''' <summary>
	''' Stores the address-book number chosen in comboBox as an entry "Oid - name", the form the
	''' address book gives zones, and removes this zone's entries under other numbers. An empty
	''' choice leaves the address book as it is, as HasUnsavedChanges treats it as unchanged.
	''' </summary>
	Private Sub ProcessAndAddDabEntries()
		If comboBox.EditValue Is Nothing OrElse comboBox.EditValue.ToString() = "" Then Return
		Dim selId = CInt(comboBox.EditValue)
		For Each oldEntry In ProjMan.get_dab_entries().Where(Function(x) x.get_oid() = meZAC.Oid AndAlso x.get_id() <> selId).ToList()
			ProjMan.remove_dab_entry(oldEntry)
		Next
		Dim entry As New Selection.tDABENTRY
		entry.init(selId)
		entry.set_dest(meZAC.Oid & " - " & meZAC.name)
		ProjMan.set_destById(entry)
	End Sub

	''' <summary>
	''' Applies only to strict EN54 projects. An alarm input must have a priority below the plant's
	''' minimum alarm priority. A non-alarm input must be above the maximum non-alarm priority. For
	''' example, if the minimum alarm priority is 5, an alarm input at 5 fails and one at 4 passes.
	''' A failure shows an error and returns False.
	''' </summary>
	Private Function checkPriority(meGPI As Types.gpiconf) As Boolean

		If ProjMan.get_project_info().strictEN54 Then
			If meGPI.exPack.isALARM And meGPI.exPack.priority >= ProjMan.GetMinAlarmPriority(_plantId, meZAC, Nothing) Then
				AlertHelper.Show("Error", TranslationExtensions.Localize("The priority must be") & " < " & ProjMan.GetMinAlarmPriority(_plantId, meZAC, Nothing).ToString, True, False)
				Return False
			End If
			If Not meGPI.exPack.isALARM And meGPI.exPack.priority <= ProjMan.GetMaxNotAlarmPriority(_plantId, meZAC, Nothing) Then
				AlertHelper.Show("Error", TranslationExtensions.Localize("The priority must be") & " > " & ProjMan.GetMaxNotAlarmPriority(_plantId, meZAC, Nothing).ToString, True, False)
				Return False
			End If
		End If

		Return True
	End Function

	''' <summary>
	''' HardwareSetup item 3 is shared by amplifier and line monitoring, and item 4 is shared as
	''' well except on V2. Item 1 belongs to the amplifier only. Turning the amplifier off hides all
	''' three when line control is also off, and otherwise hides only item 1.
	''' </summary>
	Private Sub EN_AMP_CTRL_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckEnableAmp.CheckedChanged
		If ckEnableAmp.Checked = True Then
			HardwareSetup.LayoutControlItem3.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
			If meZAC.tipo_zac <> "V2" Then
				HardwareSetup.LayoutControlItem4.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
				HardwareSetup.LayoutControlItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
			End If

		Else
			If ckEnableAmp.Checked = False AndAlso ckEnableLine.Checked = False Then
				HardwareSetup.LayoutControlItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
				HardwareSetup.LayoutControlItem3.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
				HardwareSetup.LayoutControlItem4.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
			Else
				HardwareSetup.LayoutControlItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
			End If
		End If

	End Sub

	''' <summary>
	''' Turning the second line on enables its dependent controls and checks the first item (0 dB)
	''' if none is checked. Turning it off unchecks line-2 monitoring and every auto-volume item.
	''' </summary>
	Private Sub SECONDA_LINEA_EN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckEnableSecondLine.CheckedChanged
		ckEnabledControlSecondLine.Enabled = ckEnableSecondLine.Checked
		ckAdjustVolume.Enabled = ckEnableSecondLine.Checked
		If ckEnableSecondLine.Checked AndAlso ckAdjustVolume.CheckedItems.Count = 0 Then
			' first voice check list box has VALUE=0dB, matching current SAC default
			ckAdjustVolume.Items(0).CheckState = CheckState.Checked
		End If

		If Not ckEnableSecondLine.Checked Then
			ckEnabledControlSecondLine.Checked = False
			ckAdjustVolume.UnCheckAll()

		End If

	End Sub
	Public Sub SaveState() Implements InterfaceSettingsControl.SaveState
		save_state()
	End Sub

	''' <summary>
	''' Raises Cancel with the working copy as it stands. It neither reverts nor saves.
	''' </summary>
	Public Sub DiscardState() Implements InterfaceSettingsControl.DiscardState
		RaiseEvent result(Windows.Forms.DialogResult.Cancel, meZAC, meMML, _node)
	End Sub

	''' <summary>
	''' Writes 129 or 0 into the shared settings. update_window treats 128 and above as MZv2.
	''' </summary>
	Private Sub ckEnabledMZv2_CheckedChanged(sender As Object, e As EventArgs) Handles ckEnabledMZv2.CheckedChanged
		If ckEnabledMZv2.Checked Then
			zac_settings.line_test_window = 129
		Else
			zac_settings.line_test_window = 0
		End If
	End Sub

	''' <summary>
	''' Replaces the input group's columns with two of 50% each. It then adds the two inputs in row
	''' 0, columns 0 and 1. Other methods find them by position, with Items(0) as input 1 and
	''' Items(1) as input 2.
	''' </summary>
	Public Sub update_buttons()
		LayoutControlGroupInputs.OptionsTableLayoutGroup.ColumnDefinitions.Clear()
		Dim colDefFirstColumn As New DevExpress.XtraLayout.ColumnDefinition()
		Dim colDefSecondColumn As New DevExpress.XtraLayout.ColumnDefinition()
		colDefFirstColumn.SizeType = SizeType.Percent
		colDefFirstColumn.Width = 50.0
		colDefSecondColumn.SizeType = SizeType.Percent
		colDefSecondColumn.Width = 50.0

		LayoutControlGroupInputs.OptionsTableLayoutGroup.ColumnDefinitions.AddRange(New DevExpress.XtraLayout.ColumnDefinition() {colDefFirstColumn, colDefSecondColumn})

		Dim lciInput1 = New DevExpress.XtraLayout.LayoutControlItem()
		lciInput1.Name = "layoutControlInput1"
		lciInput1.TextVisible = False
		Dim ssiInput1 = New SettingSingleInput
		ssiInput1.Name = "controlInput_1"

		lciInput1.OptionsTableLayoutItem.ColumnIndex = 0
		lciInput1.OptionsTableLayoutItem.RowIndex = 0

		lciInput1.Control = ssiInput1

		LayoutControlGroupInputs.Add(lciInput1)


		AddHandler ssiInput1.NotifyExpanded, AddressOf OnNotifyExpanded
		' Assigning the WithEvents field subscribes UpdateContactOutput to this input's contact
		' output.
		_contactOutput1 = ssiInput1.ContactOutput
		' Called only after the item is added, because setupGPI finds the control by position.
		Me.setupGPI(meZAC.Oid, meZAC.ContactInput1, 1, True, False)

		Dim lciInput2 = New DevExpress.XtraLayout.LayoutControlItem()
		lciInput2.Name = "layoutControlInput2"
		lciInput2.TextVisible = False
		Dim ssiInput2 = New SettingSingleInput
		ssiInput2.Name = "controlInput_2"

		lciInput2.OptionsTableLayoutItem.ColumnIndex = 1
		lciInput2.OptionsTableLayoutItem.RowIndex = 0

		lciInput2.Control = ssiInput2

		LayoutControlGroupInputs.Add(lciInput2)


		AddHandler ssiInput2.NotifyExpanded, AddressOf OnNotifyExpanded
		_contactOutput2 = ssiInput2.ContactOutput
		Me.setupGPI(meZAC.Oid, meZAC.ContactInput2, 2, True, False)

	End Sub

	''' <summary>
	''' A repeated notification for the same index returns at once. Otherwise the index is
	''' remembered and, unless it is -1, the control is redrawn.
	''' </summary>
	Private Sub OnNotifyExpanded(customIndex As Integer)
		Dim lastIndex = 0
		If _lastIndex <> customIndex Then
			lastIndex = CInt(_lastIndex)
			_lastIndex = customIndex
		Else
			Return
		End If

		If _lastIndex <> -1 Then
			For Each item In Me.LayoutControlGroupInputs.Items

				If TypeOf (item) Is DevExpress.XtraLayout.LayoutControlItem Then
					Dim ssi As SettingSingleInput = DirectCast(DirectCast(item, DevExpress.XtraLayout.LayoutControlItem).Control, SettingSingleInput)
					If ssi.Name.Contains(CType(lastIndex + 1, String)) Then
					ElseIf ssi.Name.Contains(CType(customIndex + 1, String)) Then
					End If
					If ssi.Name.Contains(CType(customIndex, String)) Then
						Dim laya = ssi.Location.Y + 30
					End If
				End If

			Next
			Me.Refresh()
		End If

	End Sub

	''' <summary>
	''' Returns the input's GPI only when the input validates, after saving its contact output. On
	''' failure the function falls through to the default value of gpiconf.
	''' </summary>
	Public Function saveGPI(ByVal index As Integer) As Types.gpiconf
		Dim ssi As SettingSingleInput = DirectCast(DirectCast(Me.LayoutControlGroupInputs.Items(index), DevExpress.XtraLayout.LayoutControlItem).Control, SettingSingleInput)

		If ssi.Validate() Then
			ssi.ContactOutput.SaveState()
			Return ssi.getGPI
		End If

	End Function

	''' <summary>
	''' number is 1-based, so input 1 maps to Items(0).
	''' </summary>
	Private Sub setupGPI(ByVal parentOid As String, ByVal gpi As Types.gpiconf, ByVal number As Integer, ByVal loop_c As Boolean, ByVal abilita As Boolean,
							  Optional ByVal IdManual As Integer = 0)
		DirectCast(DirectCast(Me.LayoutControlGroupInputs.Items(number - 1), DevExpress.XtraLayout.LayoutControlItem).Control, SettingSingleInput).Setup(parentOid, gpi, number, loop_c, abilita, IdManual, False)
	End Sub
	''' <summary>
	''' Also runs on every culture change, through OnCultureChanged.
	''' </summary>
	Sub Localize() Implements ILocalizable.Localize
		ckEnableAmp.Text = TranslationExtensions.Localize("Enable amplifier control")
		ckEnableLine.Text = TranslationExtensions.Localize("Enable line control")
		ckEnabledMZv2.Text = TranslationExtensions.Localize("Enable MZv2")
		ckEnableSecondLine.Text = TranslationExtensions.Localize("Enable second line")
		laySelfAdjuctVolume.Text = TranslationExtensions.Localize("Selft adjust volume")

	End Sub

	''' <summary>
	''' Mirrors the amplifier handler. Item 2 belongs to line monitoring only. Items 3 and 4 stay
	''' visible while either kind of monitoring is on.
	''' </summary>
	Private Sub ckEnableLine_CheckedChanged(sender As Object, e As EventArgs) Handles ckEnableLine.CheckedChanged
		If ckEnableLine.Checked = True Then
			HardwareSetup.LayoutControlItem2.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
			HardwareSetup.LayoutControlItem3.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
			If meZAC.tipo_zac <> "V2" Then
				HardwareSetup.LayoutControlItem4.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
			End If

		Else
			If ckEnableLine.Checked = False AndAlso ckEnableAmp.Checked = False Then
				HardwareSetup.LayoutControlItem2.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
				HardwareSetup.LayoutControlItem3.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
				HardwareSetup.LayoutControlItem4.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
			Else
				HardwareSetup.LayoutControlItem2.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
			End If
		End If
	End Sub

	Private Sub ZacControl_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		' Stops users from rearranging the layout at run time.
		LayoutControl1.AllowCustomization = False
	End Sub

	''' <summary>
	''' A selection in either input's contact output is pushed to both. The same list instance ends
	''' up in both inputs.
	''' </summary>
	Private Sub UpdateContactOutput(mius As List(Of MiuModule.MiuBus)) Handles _contactOutput1.LocalMiuSelected, _contactOutput2.LocalMiuSelected
		Dim ssi1 As SettingSingleInput = DirectCast(DirectCast(Me.LayoutControlGroupInputs.Items(0), DevExpress.XtraLayout.LayoutControlItem).Control, SettingSingleInput)
		Dim ssi2 As SettingSingleInput = DirectCast(DirectCast(Me.LayoutControlGroupInputs.Items(1), DevExpress.XtraLayout.LayoutControlItem).Control, SettingSingleInput)
		ssi1.ContactOutput.LocalMiuSelectedList = mius
		ssi2.ContactOutput.LocalMiuSelectedList = mius

	End Sub

	Private Sub NoteAdd_Click(sender As Object, e As EventArgs) Handles NoteAdd.Click
		' Only one notebook popup exists at a time. A second click brings the existing one to the
		' front.
		If NoteManager.PopupForm IsNot Nothing AndAlso Not NoteManager.PopupForm.IsDisposed Then
			NoteManager.PopupForm.Focus()
			Return
		End If

		' Placed near the top-right of the primary screen. 460 is the 450-pixel width plus a
		' 10-pixel margin.
		Dim notePopup As New DevExpress.XtraEditors.XtraForm With {
					.Text = "Notebook",
					.Size = New Size(450, 250),
					.StartPosition = FormStartPosition.Manual,
					.Location = New Point(Screen.PrimaryScreen.WorkingArea.Width - 460, 10),
					.FormBorderStyle = FormBorderStyle.Sizable,
					.MaximizeBox = False,
					.TopMost = True,
					.ShowIcon = False
				}
		Dim notebookControl = New NotebookControl With {
					.Dock = DockStyle.Fill
				}

		If Not String.IsNullOrEmpty(Me.meZAC.Notes) Then
			notebookControl.NotesText = Me.meZAC.Notes
		End If
		notePopup.Controls.Add(notebookControl)

		' Save stores the text in the working copy only. It reaches the project on the next
		' save_state.
		AddHandler notebookControl.SaveClicked, Sub(notesText As String)
													Me.meZAC.Notes = notesText
													Me.SaveNoteState(notesText)
													notePopup.Close()
												End Sub
		' Discard restores the text shown in the popup before closing. The save on closing then
		' writes back the unchanged notes.
		AddHandler notebookControl.DiscardClicked, Sub()
													   notebookControl.NotesText = Me.meZAC.Notes
													   notePopup.Close()
												   End Sub
		AddHandler notebookControl.ClearClicked, Sub()
													 notebookControl.NotesText = String.Empty
												 End Sub
		' Every close stores whatever text is shown, whether it comes from Save, Discard, Clear
		' followed by a close, or loss of focus.
		AddHandler notePopup.FormClosing, Sub(sender2 As Object, e2 As FormClosingEventArgs)
											  Me.SaveNoteState(notebookControl.NotesText)
										  End Sub
		AddHandler notePopup.FormClosed, Sub(sender2 As Object, e2 As FormClosedEventArgs)
											 NoteManager.PopupForm = Nothing
										 End Sub

		' Losing focus closes the popup after 100 ms. The one-shot timer disposes itself and skips
		' a popup that is already gone.
		AddHandler notePopup.Deactivate, Sub(sender2 As Object, e2 As EventArgs)
											 Dim t = New Windows.Forms.Timer() With {
												  .Interval = 100
											  }
											 AddHandler t.Tick, Sub()
																	t.Stop()
																	t.Dispose()
																	If notePopup IsNot Nothing AndAlso Not notePopup.IsDisposed Then
																		notePopup.Close()
																	End If
																End Sub
											 t.Start()
										 End Sub
		NoteManager.ShowPopup(notePopup)


	End Sub

	''' <summary>
	''' Builds a candidate from a copy of the working ZAC overlaid with the current control values,
	''' using the same rules as save_state. It compares the candidate with the snapshot and checks
	''' the address-book selection. Reading the property also writes the HardwareSetup values into
	''' the shared zac_settings.
	''' </summary>
	Public ReadOnly Property HasUnsavedChanges As Boolean Implements IUnsavedChanges.HasUnsavedChanges
		Get
			Dim tmpZac As ZacModule.ZacZone = New ZacModule.ZacZone
			tmpZac = CopytZAC(Me.meZAC)
			Dim eq As Types.audioBUS = Equalizer.getEQ()

			zac_settings.delta_load = HardwareSetup.DeltaFail
			zac_settings.delta_v = HardwareSetup.AmpliFail
			zac_settings.line_fail_threshold = HardwareSetup.NumberError
			If meZAC.tipo_zac = "V2" Then
				zac_settings.line_test_window = HardwareSetup.Voltage
			Else
				zac_settings.line_v = HardwareSetup.Voltage
			End If

			tmpZac.settings = zac_settings

			tmpZac.name = ZacInfo1.Description
			tmpZac.bus = ZacInfo1.BusId
			tmpZac.amp_ctrl = ckEnableAmp.Checked
			tmpZac.bass = eq.bass
			tmpZac.line_ctrl = ckEnableLine.Checked
			tmpZac.mid = eq.mid
			tmpZac.treb = eq.treb
			tmpZac.vol = eq.vol
			tmpZac.en_seconda_linea = Me.ckEnableSecondLine.Checked
			tmpZac.line2_ctrl = Me.ckEnabledControlSecondLine.Checked

			tmpZac.aux1 = Me.MusicEquilazer.Aux1
			tmpZac.aux2 = Me.MusicEquilazer.Aux2
			tmpZac.MusicAuxL = Me.MusicEquilazer.AuxMCM

			tmpZac.music = Me.MusicEquilazer.IsChecked
			tmpZac.music_vol = Me.MusicEquilazer.Volume.SelectedValue

			If tmpZac.music = False Then
				tmpZac.aux1 = False
				tmpZac.aux2 = False
				tmpZac.music_vol = -3
			End If

			' Mirrors SaveutoVolRadioBut, so auto volume counts only for "AB" while the list is
			' enabled.
			If tmpZac.tipo_zac = "AB" AndAlso Me.ckAdjustVolume.Enabled Then
				Dim checkedItems = Me.ckAdjustVolume.Items
				Dim value_ = If(checkedItems.FirstOrDefault(Function(x) x.CheckState = CheckState.Checked), checkedItems(0)).Value
				tmpZac.auto_vol = Integer.Parse(value_)
			End If

			' Each input refreshes its pack before its GPI is read, as CopytZAC does, so both
			' sides of the comparison are built the same way.
			Dim ssi1 As SettingSingleInput = DirectCast(DirectCast(Me.LayoutControlGroupInputs.Items(0), DevExpress.XtraLayout.LayoutControlItem).Control, SettingSingleInput)
			ssi1.getPack()

			Dim ssi2 As SettingSingleInput = DirectCast(DirectCast(Me.LayoutControlGroupInputs.Items(1), DevExpress.XtraLayout.LayoutControlItem).Control, SettingSingleInput)
			ssi2.getPack()

			tmpZac.ContactInput1 = ssi1.getGPI
			tmpZac.ContactInput2 = ssi2.getGPI

			Dim areSame As Boolean = ZacComparer.AreEqual(tmpZac, OrginalZac)

			' An empty selection counts as unchanged. Otherwise the selected id's text must equal
			' the stored baseline.
			Dim areSameAdressBok As Boolean = True
			If comboBox.EditValue IsNot Nothing Then
				areSameAdressBok = Object.Equals(comboBox.EditValue.ToString(), originalAdressbook)
			End If

			Return Not areSame OrElse Not areSameAdressBok

		End Get
	End Property

	Private Sub SaveNoteState(ByVal notes As String)
		Me.meZAC.Notes = notes
	End Sub

End Class
