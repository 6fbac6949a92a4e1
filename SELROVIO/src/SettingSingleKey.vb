Imports System.Windows.Forms
Imports TORVEREX.exec_pack
Imports TORVEREX.header

''' <summary>
''' Holds one keyboard key's tKey and edits it through four child panels: general input (name,
''' destination, repeat, duration, alarm), priority, audio messages and output contacts. Setup
''' copies the stored key into the panels, checkPACK and getPACK copy the panels back into the key,
''' and the handlers wired in New keep the panels consistent with each other and pass their changes
''' on, tagged with KeyId.
''' </summary>
Public Class SettingSingleKey
    ''' <summary>
    ''' Raised from OnDestinationValuesChanged with the cached first-audio flag, so a listener gets
    ''' both destination and audio state in one call.
    ''' </summary>
    Public Event DestinationChanged(ByVal keyId As Integer, ByVal defaultDestination As String, ByVal name As String, ByVal AudioSet As Boolean, ByVal loopCondition As Boolean)
    ''' <summary>
    ''' Raised from OnToggleCheckedChanged; the destination, loop and audio arguments are the values
    ''' last cached by the other two handlers, not read fresh from the panels.
    ''' </summary>
    Public Event ToggleCheckedChanged(ByVal keyId As Integer, ByVal isChecked As Boolean, ByVal defaultDestination As String, ByVal loopCondition As Boolean, ByVal DestinationSet As Boolean, ByVal AudioSet As Boolean)
    ''' <summary>
    ''' Raised from OnAudioUpdated; element is whatever SelectMessageAudio reported, and Nothing
    ''' means the first message was cleared.
    ''' </summary>
    Public Event FirstAudioUpdated(ByVal keyId As Integer, ByVal element As Object, ByVal DestinationSet As Boolean, ByVal defaultDestination As String, ByVal loopCondition As Boolean, ByVal isChecked As Boolean)
    ''' <summary>
    ''' The key being edited; set by Setup and read or changed by every save, check and delete
    ''' method, so Setup must run before any of them.
    ''' </summary>
    Private meKEY As TORVEREX.Keyboards.tKey
    Private info(2) As String
    ''' <summary>
    ''' Stored by Setup from its loop_c argument.
    ''' </summary>
    Private loop_configuration As Boolean
    ''' <summary>
    ''' Plant passed to Setup; its Id decides whether a destination can count as a loop in IsLoop.
    ''' </summary>
    Private _plant As TORVEREX.plant.tPLANT
    ''' <summary>
    ''' Index of the key on its keyboard, starting at 0; messages show it plus one, and
    ''' keyboard-specific alarm rules test it by range.
    ''' </summary>
    Public KeyId As Integer
    Dim originalText As String
    Dim meKBD As TORVEREX.Keyboards.Keyboard
    ''' <summary>
    ''' These five fields cache the latest values reported by the child-panel events so each
    ''' outgoing event can carry the full state; _isLoop is also what checkPACK and getPACK pass to
    ''' get_key_type.
    ''' </summary>
    Private _isDestinationSet As Boolean = False
    Private _isFirstAudioSet As Boolean = False
    Private _isLoop As Boolean
    Private _defaultDestination As String
    Private _alarmChecked As Boolean
    Private ReadOnly validationToolTip As New ToolTip()

    ''' <summary>
    ''' Wires the child panels to each other and to this control; the handlers read _plant, so
    ''' events that reach them before Setup has run find it unset.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        AddHandler Me.Disposed, Sub(s, e) validationToolTip.Dispose()
        ' A new destination is pushed to the audio panel and decides which message slots stay
        ' usable.
        AddHandler GeneralSettingInput.NofityDestinationChanged, AddressOf OnNofityDestinationChanged
        AddHandler GeneralSettingInput.ValuesChanged, AddressOf OnDestinationValuesChanged
        AddHandler GeneralSettingInput.ToggleCheckedChanged, AddressOf OnToggleCheckedChanged

        ' Any change to the audio selection lets the general panel react through OnAudioChanged.
        AddHandler SelectMessageAudio.AudioUpdated, AddressOf OnAudioUpdated
        AddHandler SelectMessageAudio.AudioSelectionChanged, Sub(sender, e)
                                                                 GeneralSettingInput.OnAudioChanged()
                                                             End Sub
        ' Loop status of the destination controls the Ethernet toggle of the audio panel.
        AddHandler GeneralSettingInput.LoopDestinationChanged, AddressOf OnLoopDestinationChanged

    End Sub


    ''' <summary>
    ''' Loads cfgK into the panels and applies fixed alarm rules for some keyboard types. Later
    ''' blocks override earlier ones, so the order matters: keyboard-type rules first, then the
    ''' strict EN54 rule, then the BM7V2 rule, which has the final say on the alarm checkbox for
    ''' that type.
    ''' </summary>
    Public Sub Setup(cfgK As TORVEREX.Keyboards.tKey, loop_c As Boolean, imp As TORVEREX.plant.tPLANT, keyId As Integer, kbdType As TypeComponent, kbdOid As String)
        Me.KeyId = keyId
        meKEY = cfgK
        loop_configuration = loop_c
        Me._plant = imp
        ' TypeComponent names its keyboard types as KbdType does; get_key_type reads meKBD.type.
        meKBD.type = [Enum].Parse(GetType(KbdType), kbdType.ToString)
        ' Priority is shown before any of the panel setup calls below run.
        Priority.Value = meKEY.exPACK.priority
        GeneralSettingInput.SetupKeyboard()
        configure_soundpack()
        ' On BM1V2 the second key (KeyId 1) shows as alarm and the first as not alarm, and both
        ' checkboxes are locked.
        If kbdType = TypeComponent.BM1V2 And Me.KeyId = 1 Then
            GeneralSettingInput.ckAlarmMessage.Checked = True
            GeneralSettingInput.ckAlarmMessage.Enabled = False
            meKEY.exPACK.isALARM = False
        ElseIf kbdType = TypeComponent.BM1V2 And Me.KeyId = 0 Then
            GeneralSettingInput.ckAlarmMessage.Checked = False
            GeneralSettingInput.ckAlarmMessage.Enabled = False
            meKEY.exPACK.isALARM = False
        End If
        ' On BMD2, keys 5 to 9 are locked as alarm. KeyId 5 matches this first test, so the ElseIf
        ' below only acts on keys 0 to 4.
        If kbdType = TypeComponent.BMD2 AndAlso (keyId >= 5 AndAlso keyId <= 9) Then
            meKEY.exPACK.isALARM = False
            With GeneralSettingInput.ckAlarmMessage
                .Checked = True
                .Enabled = False
            End With
        ElseIf kbdType = TypeComponent.BMD2 AndAlso (keyId >= 0 AndAlso keyId <= 5) Then
            With GeneralSettingInput.ckAlarmMessage
                .Checked = False
                .Enabled = False
            End With
        End If

        ' The audio panel gets the stored payload, the plant id and the keyboard type; the contact
        ' panel gets the stored address and mask as text.
        SelectMessageAudio.SetupKeyboard(meKEY.exPACK.payload, imp.Id, kbdType)
        ContactOutput.Setup(kbdOid, meKEY.exPACK.payload.miu_addr.ToString, meKEY.exPACK.payload.miu_mask.ToString)

        ' With strict EN54 the alarm checkbox is always locked: KBVVF and KBVVFP keys are forced
        ' to alarm, all others to not alarm, replacing what the rules above set.
        If TORVEREX.Funzioni.ProjMan.get_project_info().strictEN54 Then
            GeneralSettingInput.ckAlarmMessage.Enabled = False

            If Not kbdType = TypeComponent.KBVVF And Not kbdType = TypeComponent.KBVVFP Then
                GeneralSettingInput.ckAlarmMessage.Checked = False
            Else
                GeneralSettingInput.ckAlarmMessage.Checked = True
            End If
        End If


        ' Links the general panel to the audio selector.
        GeneralSettingInput.LinkedAudioSelector = SelectMessageAudio
        ' The Ethernet row of the audio panel is visible only on plant 1, the only plant for which
        ' IsLoop can return True.
        SelectMessageAudio.layEthernet.Visibility = If(imp.Id = 1, DevExpress.XtraLayout.Utils.LayoutVisibility.Always, DevExpress.XtraLayout.Utils.LayoutVisibility.Never)

        ' On BM7V2, keys 7 and up are locked as alarm and stored as alarm; KeyId 7 is caught here,
        ' so the ElseIf covers keys 0 to 6, which are locked and stored as not alarm.
        If kbdType = TypeComponent.BM7V2 AndAlso keyId >= 7 Then
            meKEY.exPACK.isALARM = True
            GeneralSettingInput.ckAlarmMessage.Checked = True
            GeneralSettingInput.ckAlarmMessage.Enabled = False
        ElseIf kbdType = TypeComponent.BM7V2 AndAlso (keyId >= 0 AndAlso keyId <= 7) Then
            meKEY.exPACK.isALARM = False
            GeneralSettingInput.ckAlarmMessage.Checked = False
            GeneralSettingInput.ckAlarmMessage.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Rewrites only default names shaped like "Key &lt;bus&gt;.&lt;n&gt;": for "Key 1.2" and
    ''' newBusId "3" the name becomes "Key 3.2". Custom names, or names with extra spaces or dots
    ''' such as "Key 1.2.3", are left unchanged.
    ''' </summary>
    Public Sub UpdateKeyNameForNewBus(newBusId As String)
        If GeneralSettingInput IsNot Nothing Then
            Dim rawName As String = GeneralSettingInput.InputName

            If Not String.IsNullOrWhiteSpace(rawName) AndAlso rawName.StartsWith("Key ") Then
                Dim parts = rawName.Split(" "c) ' ["Key", "1.2"]
                If parts.Length = 2 Then
                    Dim idParts = parts(1).Split("."c) ' ["1", "2"]
                    If idParts.Length = 2 Then
                        Dim keyNumber = idParts(1)
                        GeneralSettingInput.InputName = $"Key {newBusId}.{keyNumber}"
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Puts the panels back to default values for a key of keyboardType named keyName. It changes
    ''' only the panels; meKEY is rewritten later, when checkPACK or getPACK copies the panels into
    ''' it.
    ''' </summary>
    Public Sub ResetKey(ByVal keyboardType As TORVEREX.header.KbdType, ByVal keyName As String)
        GeneralSettingInput.cmbDefaultDestination.EditValue = ""
        GeneralSettingInput.cmbRepeat.SelectedIndex = 1
        GeneralSettingInput.cmbDuration.SelectedIndex = 0
        GeneralSettingInput.txtName.EditValue = keyName
        ' ATT and GE keyboards default to alarm; all other types default to not alarm before the
        ' per-model rules below. A box that Setup locked keeps its value.
        If GeneralSettingInput.ckAlarmMessage.Enabled AndAlso (keyboardType = KbdType.ATT OrElse keyboardType = KbdType.GE) Then
            GeneralSettingInput.ckAlarmMessage.Checked = True
        ElseIf GeneralSettingInput.ckAlarmMessage.Enabled Then
            GeneralSettingInput.ckAlarmMessage.Checked = False
        End If

        'Set specific for BM1V2
        If keyboardType = KbdType.BM1V2 And KeyId = 1 Then
            GeneralSettingInput.ckAlarmMessage.Checked = True
            GeneralSettingInput.ckAlarmMessage.Enabled = False
        End If

        'Checl for BMD2 if key > 4 then is IACP
        If keyboardType = KbdType.BMD2 AndAlso (KeyId >= 5 AndAlso KeyId <= 9) Then
            With GeneralSettingInput.ckAlarmMessage
                .Checked = True
                .Enabled = False
            End With
        End If
        Priority.Value = TORVEREX.header.PRIORITY_DEFAULT
        ' First message cleared, second slot emptied and re-enabled, third emptied and disabled,
        ' Ethernet turned off and locked, which is the empty state of the audio panel.
        SelectMessageAudio.luFirstMessage.EditValue = Nothing
        SelectMessageAudio.luSecondMessage.ItemIndex = -1
        SelectMessageAudio.luSecondMessage.Enabled = True
        SelectMessageAudio.luThreeMessage.Enabled = False
        SelectMessageAudio.luThreeMessage.ItemIndex = -1
        SelectMessageAudio.SetEthernetToggleValue(False)
        SelectMessageAudio.EnableEthernetToggle(False)

        ' Checked and indeterminate contacts are unchecked and re-enabled one by one before the
        ' panel's own uncheck call runs.
        For i As Integer = 0 To ContactOutput.ccbOutputContact.Properties.Items.Count - 1
            Dim current As DevExpress.XtraEditors.Controls.CheckedListBoxItem = ContactOutput.ccbOutputContact.Properties.Items(i)
            If current.CheckState = CheckState.Checked OrElse current.CheckState = CheckState.Indeterminate Then
                current.CheckState = CheckState.Unchecked
                current.Enabled = True
            End If
        Next

        'reset opzioni statiche

        ContactOutput.ccbOutputContact_Uncheck()
        ' Makes the next checkPACK call ContactOutput.SaveState before the contact address and
        ' mask are read.
        outputChanged = True
    End Sub

    ''' <summary>
    ''' Returns the key with the current contact address and mask copied into its payload; when the
    ''' payload is Nothing the key is returned without them.
    ''' </summary>
    Public Function returnKEY() As TORVEREX.Keyboards.tKey
        If meKEY.exPACK.payload IsNot Nothing Then
            meKEY.exPACK.payload.miu_addr = ContactOutput.Address
            meKEY.exPACK.payload.miu_mask = ContactOutput.Mask
        End If

        Return meKEY
    End Function

    ''' <summary>
    ''' Fills the destination field from the stored key by type: F keys get an empty single value
    ''' and a shorter layout row (35 pixels minimum height instead of 111), A keys get the A
    ''' destination list, and every other type gets the NORMAL list.
    ''' </summary>
    Public Sub edit_destination_list()
        If meKEY.type = TORVEREX.header.KeyType.F Then
            GeneralSettingInput.SetSingleValue(meKEY.type, "")
            LayoutControlItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

            LayoutControlItem1.MinSize = New Size(675, 35)
            Return
        ElseIf meKEY.type = TORVEREX.header.KeyType.A Then
            GeneralSettingInput.SetDefaultDestination(meKEY.exPACK.destination, _plant.Id, TORVEREX.header.KeyType.A)
            Return
        End If
        GeneralSettingInput.SetDefaultDestination(meKEY.exPACK.destination, _plant.Id, TORVEREX.header.KeyType.NORMAL)
    End Sub
    ''' <summary>
    ''' Any negative Playmode leaves repeat and duration unchanged; duration is 0 when the caller
    ''' leaves it out.
    ''' </summary>
    Public Sub edit_playmode(Playmode As Integer, Optional duration As Integer = 0)
        If Playmode > -1 Then
            GeneralSettingInput.RepeatValue = Playmode
            GeneralSettingInput.DurationValue = duration
        End If
    End Sub
    ''' <summary>
    ''' Reads the stored key into the general panel: name, alarm flag, destination, and repeat and
    ''' duration, the fields that checkPACK and getPACK write back. A key as init_keys lays it out
    ''' has no sequence yet and gets the empty sound pack first, as DeleteKey_AfterUncheck gives.
    ''' </summary>
    Private Sub configure_soundpack()
        If meKEY.exPACK.payload Is Nothing OrElse meKEY.exPACK.payload.seq Is Nothing Then meKEY.exPACK.init_pack(PackType.SOUND_PACKET, False, meKEY.exPACK.isALARM, True, meKEY.exPACK.name)
        GeneralSettingInput.InputName = meKEY.exPACK.name
        GeneralSettingInput.Alarm = meKEY.exPACK.isALARM
        edit_destination_list()
        edit_playmode(meKEY.exPACK.payload.playmode, meKEY.DURATION)
    End Sub
    ''' <summary>
    ''' Validates and stores the key with no bus id, so the name passed on a failed check is "Key ."
    ''' followed by KeyId + 1. On success the shared counter Funzioni.totPEID goes up by one; on
    ''' failure only an alert is shown.
    ''' </summary>
    Private Sub save_state(sender As Object, e As EventArgs)
        If checkPACK(meKBD.type, Nothing) Then
            TORVEREX.Funzioni.totPEID += 1
        Else
            TORVEREX.AlertHelper.Show("Error", "Key " & KeyId & vbCrLf & TORVEREX.TranslationExtensions.Localize("Configuration with errors!!!"), True, False)
        End If
    End Sub

    ''' <summary>
    ''' Set by ResetKey and cleared by checkPACK once the contact panel has saved its state.
    ''' </summary>
    Private outputChanged As Boolean = False
    ''' <summary>
    ''' Checks the key and, if it passes, writes the panel values into meKEY. Returns True only for
    ''' an enabled key whose destination, audio and (under strict EN54) priority are all valid. A
    ''' failing or disabled key is deleted with DeleteKey_AfterUncheck, and each validator that
    ''' fails also sets the key to OFF.
    ''' </summary>
    Public Function checkPACK(keyboardType As TORVEREX.header.KbdType, Optional busId As String = Nothing) As Boolean
        If outputChanged Then
            ContactOutput.SaveState()
            outputChanged = False
        End If
        Dim busOnly As String
        ' Only the part after the first dot of busId is kept: busId "2.4" with KeyId 0 gives "Key
        ' 4.1". A busId of Nothing adds nothing to the name.
        If busId IsNot Nothing AndAlso busId.Contains(".") Then
            busOnly = busId.Split(".")(1)
        Else
            busOnly = busId
        End If

        Dim KeyName As String = "Key " & busOnly & "." & (KeyId + 1).ToString()
        Dim result As Boolean = True
        ' Each validator below starts from the result of the one before it, so one failure carries
        ' down the chain. A bad priority makes ValidateDestination return False, and that makes
        ' ValidateAudioFiles return False, even though each still runs its own checks and alerts.
        If meKEY.getKEYEN = TORVEREX.header.KEYEN.ON Then
            Dim IsAudioFileInvalid As Boolean = True
            Dim IsPriorityWrong As Boolean = True
            Dim IsDestinationExists As Boolean = True

            ' True here means the priority passed the strict check; without strict EN54 the
            ' variable keeps its initial True.
            If TORVEREX.Funzioni.ProjMan.get_project_info().strictEN54 Then
                IsPriorityWrong = ValidateStrictEN54(result)
            End If

            IsDestinationExists = ValidateDestination(IsPriorityWrong, _isLoop)
            IsAudioFileInvalid = ValidateAudioFiles(IsDestinationExists)
            ' All three checks passed, so the panel values are copied into meKEY.
            If IsDestinationExists AndAlso IsAudioFileInvalid <> False AndAlso IsPriorityWrong Then
                meKEY.DURATION = GeneralSettingInput.DurationValue
                Dim soundpack As soundPak = SelectMessageAudio.SoundPak
                ' playmode takes the repeat value in every case, 0 included.
                soundpack.playmode = If(GeneralSettingInput.RepeatValue = 0, 0, GeneralSettingInput.RepeatValue)
                meKEY.exPACK.payload = soundpack
                If IsLoop(GeneralSettingInput.DefaultDestination, _plant.Id) AndAlso meKEY.exPACK.payload.seq(0).type = AudioType.PC_mic Then
                    Dim oneOfValue As audioInfo = meKEY.exPACK.payload.seq(0)
                    If oneOfValue.type = AudioType.PC_mic Then oneOfValue.type = AudioType.MIC
                    meKEY.exPACK.payload.seq(0) = oneOfValue
                End If
                If IsLoop(GeneralSettingInput.DefaultDestination, _plant.Id) AndAlso meKEY.exPACK.payload.seq(1).type = AudioType.PC_mic Then
                    Dim oneOfValue As audioInfo = meKEY.exPACK.payload.seq(1)
                    If oneOfValue.type = AudioType.PC_mic Then oneOfValue.type = AudioType.MIC
                    meKEY.exPACK.payload.seq(1) = oneOfValue
                End If
                If IsLoop(GeneralSettingInput.DefaultDestination, _plant.Id) AndAlso meKEY.exPACK.payload.seq(2).type = AudioType.PC_mic Then
                    Dim oneOfValue As audioInfo = meKEY.exPACK.payload.seq(2)
                    If oneOfValue.type = AudioType.PC_mic Then oneOfValue.type = AudioType.MIC
                    meKEY.exPACK.payload.seq(2) = oneOfValue
                End If

                ' Only a MIC slot whose info is the literal "MIC" is switched back; MIC slots with
                ' any other info stay MIC.
                If Not IsLoop(GeneralSettingInput.DefaultDestination, _plant.Id) AndAlso meKEY.exPACK.payload.seq(0).type = AudioType.MIC AndAlso meKEY.exPACK.payload.seq(0).info = "MIC" Then
                    Dim oneOfValue As audioInfo = meKEY.exPACK.payload.seq(0)
                    If oneOfValue.type = AudioType.MIC Then oneOfValue.type = AudioType.PC_mic
                    meKEY.exPACK.payload.seq(0) = oneOfValue
                End If


                If Not IsLoop(GeneralSettingInput.DefaultDestination, _plant.Id) AndAlso meKEY.exPACK.payload.seq(1).type = AudioType.MIC AndAlso meKEY.exPACK.payload.seq(1).info = "MIC" Then
                    Dim oneOfValue As audioInfo = meKEY.exPACK.payload.seq(1)
                    If oneOfValue.type = AudioType.MIC Then oneOfValue.type = AudioType.PC_mic
                    meKEY.exPACK.payload.seq(1) = oneOfValue
                End If

                If Not IsLoop(GeneralSettingInput.DefaultDestination, _plant.Id) AndAlso meKEY.exPACK.payload.seq(2).type = AudioType.MIC AndAlso meKEY.exPACK.payload.seq(2).info = "MIC" Then
                    Dim oneOfValue As audioInfo = meKEY.exPACK.payload.seq(2)
                    If oneOfValue.type = AudioType.MIC Then oneOfValue.type = AudioType.PC_mic
                    meKEY.exPACK.payload.seq(2) = oneOfValue
                End If

                If IsLoop(GeneralSettingInput.DefaultDestination, _plant.Id) AndAlso meKEY.exPACK.payload.seq(0).type = AudioType.DEFAULT Then
                    Dim oneOfValue As audioInfo = meKEY.exPACK.payload.seq(0)
                    If oneOfValue.type = AudioType.DEFAULT Then oneOfValue.type = AudioType.DEFAULT_LOOP
                    meKEY.exPACK.payload.seq(0) = oneOfValue
                End If

                If IsLoop(GeneralSettingInput.DefaultDestination, _plant.Id) AndAlso meKEY.exPACK.payload.seq(1).type = AudioType.DEFAULT Then
                    Dim oneOfValue As audioInfo = meKEY.exPACK.payload.seq(1)
                    If oneOfValue.type = AudioType.DEFAULT Then oneOfValue.type = AudioType.DEFAULT_LOOP
                    meKEY.exPACK.payload.seq(1) = oneOfValue
                End If

                If IsLoop(GeneralSettingInput.DefaultDestination, _plant.Id) AndAlso meKEY.exPACK.payload.seq(2).type = AudioType.DEFAULT Then
                    Dim oneOfValue As audioInfo = meKEY.exPACK.payload.seq(2)
                    If oneOfValue.type = AudioType.DEFAULT Then oneOfValue.type = AudioType.DEFAULT_LOOP
                    meKEY.exPACK.payload.seq(2) = oneOfValue
                End If

                If Not IsLoop(GeneralSettingInput.DefaultDestination, _plant.Id) AndAlso meKEY.exPACK.payload.seq(0).type = AudioType.DEFAULT_LOOP Then
                    Dim oneOfValue As audioInfo = meKEY.exPACK.payload.seq(0)
                    If oneOfValue.type = AudioType.DEFAULT_LOOP Then oneOfValue.type = AudioType.DEFAULT
                    meKEY.exPACK.payload.seq(0) = oneOfValue
                End If

                If Not IsLoop(GeneralSettingInput.DefaultDestination, _plant.Id) AndAlso meKEY.exPACK.payload.seq(1).type = AudioType.DEFAULT_LOOP Then
                    Dim oneOfValue As audioInfo = meKEY.exPACK.payload.seq(1)
                    If oneOfValue.type = AudioType.DEFAULT_LOOP Then oneOfValue.type = AudioType.DEFAULT
                    meKEY.exPACK.payload.seq(1) = oneOfValue
                End If

                If Not IsLoop(GeneralSettingInput.DefaultDestination, _plant.Id) AndAlso meKEY.exPACK.payload.seq(2).type = AudioType.DEFAULT_LOOP Then
                    Dim oneOfValue As audioInfo = meKEY.exPACK.payload.seq(2)
                    If oneOfValue.type = AudioType.DEFAULT_LOOP Then oneOfValue.type = AudioType.DEFAULT
                    meKEY.exPACK.payload.seq(2) = oneOfValue
                End If

                ' From here meKEY takes the current soundpack, priority, alarm flag, Ethernet flag
                ' and name from the panels.
                meKEY.exPACK.payload = soundpack
                meKEY.exPACK.priority = Priority.Value
                meKEY.exPACK.isALARM = GeneralSettingInput.Alarm
                meKEY.exPACK.isEthernet = SelectMessageAudio.Ethernet
                meKEY.exPACK.name = GeneralSettingInput.InputName

                'add output address and mask
                meKEY.exPACK.payload.miu_addr = ContactOutput.Address
                meKEY.exPACK.payload.miu_mask = ContactOutput.Mask

                ' ex_mode is based on the type from before this save, because the type is
                ' recomputed on the next line.
                meKEY.exPACK.ex_mode = If(meKEY.type <> TORVEREX.header.KeyType.PTT, "ONOFF", "PTT")
                meKEY.type = get_key_type(_isLoop)

                ' Only the text before the first "-" is kept, trimmed: "GL1 - Hall" is stored as
                ' "GL1". F keys keep the "F:F:F" set by ValidateDestination. For other keys this
                ' line runs only after ValidateDestination found a non-empty destination.
                If meKEY.type <> TORVEREX.header.KeyType.F Then meKEY.exPACK.destination = GeneralSettingInput.DefaultDestination.Split("-")(0).Trim

            Else

                meKEY.DeleteKey_AfterUncheck(keyboardType, KeyName)
            End If

            ' result is False if the destination or the audio failed; otherwise it carries the
            ' priority outcome.
            If Not IsDestinationExists OrElse Not IsAudioFileInvalid Then
                result = False
            Else
                result = IsPriorityWrong
            End If

        Else
            ' A key that is not enabled is deleted and reported as False without any validation.
            meKEY.DeleteKey_AfterUncheck(keyboardType, KeyName)
            result = False
        End If

        Return result
    End Function

    ''' <summary>
    ''' Copies the panels into meKEY like checkPACK, but with no validation and no alerts, and only
    ''' for an enabled key. Here the audio-type changes run after the payload is replaced, so they
    ''' act on the new soundpack.
    ''' </summary>
    Public Sub getPACK(keyboardType As TORVEREX.header.KbdType)
        If meKEY.getKEYEN = TORVEREX.header.KEYEN.ON Then
            meKEY.DURATION = GeneralSettingInput.DurationValue
            Dim soundpack As soundPak = SelectMessageAudio.SoundPak
            soundpack.playmode = If(GeneralSettingInput.RepeatValue = 0, 0, GeneralSettingInput.RepeatValue)

            meKEY.exPACK.payload = soundpack
            meKEY.exPACK.priority = Priority.Value
            meKEY.exPACK.isALARM = GeneralSettingInput.Alarm
            meKEY.exPACK.isEthernet = SelectMessageAudio.Ethernet
            meKEY.exPACK.name = GeneralSettingInput.InputName

            'add output address and mask
            meKEY.exPACK.payload.miu_addr = ContactOutput.Address
            meKEY.exPACK.payload.miu_mask = ContactOutput.Mask

            meKEY.exPACK.ex_mode = If(meKEY.type <> TORVEREX.header.KeyType.PTT, "ONOFF", "PTT")

            meKEY.type = get_key_type(_isLoop)


            ' Unlike checkPACK, an empty destination is guarded here, since nothing has validated
            ' it.
            If meKEY.type <> TORVEREX.header.KeyType.F AndAlso GeneralSettingInput.DefaultDestination IsNot Nothing Then
                meKEY.exPACK.destination = GeneralSettingInput.DefaultDestination.Split("-")(0).Trim
            End If


            ' Loop destination: DEFAULT slots become DEFAULT_LOOP and PC_mic slots become MIC.
            ' Non-loop: MIC slots with info "MIC" become PC_mic. Unlike checkPACK, no DEFAULT_LOOP
            ' slot is turned back into DEFAULT.
            If IsLoop(GeneralSettingInput.DefaultDestination, _plant.Id) AndAlso meKEY.exPACK.payload.seq(0).type = AudioType.DEFAULT Then
                Dim oneOfValue As audioInfo = meKEY.exPACK.payload.seq(0)
                If oneOfValue.type = AudioType.DEFAULT Then oneOfValue.type = AudioType.DEFAULT_LOOP
                meKEY.exPACK.payload.seq(0) = oneOfValue
            End If

            If IsLoop(GeneralSettingInput.DefaultDestination, _plant.Id) AndAlso meKEY.exPACK.payload.seq(1).type = AudioType.DEFAULT Then
                Dim oneOfValue As audioInfo = meKEY.exPACK.payload.seq(1)
                If oneOfValue.type = AudioType.DEFAULT Then oneOfValue.type = AudioType.DEFAULT_LOOP
                meKEY.exPACK.payload.seq(1) = oneOfValue
            End If

            If IsLoop(GeneralSettingInput.DefaultDestination, _plant.Id) AndAlso meKEY.exPACK.payload.seq(2).type = AudioType.DEFAULT Then
                Dim oneOfValue As audioInfo = meKEY.exPACK.payload.seq(2)
                If oneOfValue.type = AudioType.DEFAULT Then oneOfValue.type = AudioType.DEFAULT_LOOP
                meKEY.exPACK.payload.seq(2) = oneOfValue
            End If

            If IsLoop(GeneralSettingInput.DefaultDestination, _plant.Id) AndAlso meKEY.exPACK.payload.seq(0).type = AudioType.PC_mic Then
                Dim oneOfValue As audioInfo = meKEY.exPACK.payload.seq(0)
                If oneOfValue.type = AudioType.PC_mic Then oneOfValue.type = AudioType.MIC
                meKEY.exPACK.payload.seq(0) = oneOfValue
            End If

            If IsLoop(GeneralSettingInput.DefaultDestination, _plant.Id) AndAlso meKEY.exPACK.payload.seq(1).type = AudioType.PC_mic Then
                Dim oneOfValue As audioInfo = meKEY.exPACK.payload.seq(1)
                If oneOfValue.type = AudioType.PC_mic Then oneOfValue.type = AudioType.MIC
                meKEY.exPACK.payload.seq(1) = oneOfValue
            End If

            If IsLoop(GeneralSettingInput.DefaultDestination, _plant.Id) AndAlso meKEY.exPACK.payload.seq(2).type = AudioType.PC_mic Then
                Dim oneOfValue As audioInfo = meKEY.exPACK.payload.seq(2)
                If oneOfValue.type = AudioType.PC_mic Then oneOfValue.type = AudioType.MIC
                meKEY.exPACK.payload.seq(2) = oneOfValue
            End If

            If Not IsLoop(GeneralSettingInput.DefaultDestination, _plant.Id) AndAlso meKEY.exPACK.payload.seq(0).type = AudioType.MIC AndAlso meKEY.exPACK.payload.seq(0).info = "MIC" Then
                Dim oneOfValue As audioInfo = meKEY.exPACK.payload.seq(0)
                If oneOfValue.type = AudioType.MIC Then oneOfValue.type = AudioType.PC_mic
                meKEY.exPACK.payload.seq(0) = oneOfValue
            End If


            If Not IsLoop(GeneralSettingInput.DefaultDestination, _plant.Id) AndAlso meKEY.exPACK.payload.seq(1).type = AudioType.MIC AndAlso meKEY.exPACK.payload.seq(1).info = "MIC" Then
                Dim oneOfValue As audioInfo = meKEY.exPACK.payload.seq(1)
                If oneOfValue.type = AudioType.MIC Then oneOfValue.type = AudioType.PC_mic
                meKEY.exPACK.payload.seq(1) = oneOfValue
            End If

            If Not IsLoop(GeneralSettingInput.DefaultDestination, _plant.Id) AndAlso meKEY.exPACK.payload.seq(2).type = AudioType.MIC AndAlso meKEY.exPACK.payload.seq(2).info = "MIC" Then
                Dim oneOfValue As audioInfo = meKEY.exPACK.payload.seq(2)
                If oneOfValue.type = AudioType.MIC Then oneOfValue.type = AudioType.PC_mic
                meKEY.exPACK.payload.seq(2) = oneOfValue
            End If
        End If
    End Sub

    ''' <summary>
    ''' True when the stored key is enabled.
    ''' </summary>
    Public Function CheckKey() As Boolean
        Return meKEY.getKEYEN = TORVEREX.header.KEYEN.ON
    End Function

    ''' <summary>
    ''' Strict EN54 rule: an alarm key needs a priority strictly below GetMinAlarmPriority, and a
    ''' non-alarm key needs one strictly above GetMaxNotAlarmPriority. For example, if the minimum
    ''' alarm priority is 10, an alarm key with priority 10 fails and 9 passes. On failure the user
    ''' is warned, the priority control turns red, a tooltip shows for 5 seconds, the key is set to
    ''' OFF and False is returned. On success result comes back as it was passed in.
    ''' </summary>
    Private Function ValidateStrictEN54(ByRef result As Boolean) As Boolean
        Dim toolTip As ToolTip = validationToolTip
        If GeneralSettingInput.Alarm Then
            If Priority.Value >= TORVEREX.Funzioni.ProjMan.GetMinAlarmPriority(_plant.Id, Nothing, Nothing) Then
                TORVEREX.AlertHelper.Show("Warning", TORVEREX.TranslationExtensions.Localize("The priority must be") & " < " & TORVEREX.Funzioni.ProjMan.GetMinAlarmPriority(_plant.Id, Nothing, Nothing).ToString, True, False)
                HighlightPriorityError()

                toolTip.Show("La priorità dell'allarme deve essere inferiore a " & TORVEREX.Funzioni.ProjMan.GetMinAlarmPriority(_plant.Id, Nothing, Nothing).ToString, Priority, 5000)
                result = False
                meKEY.setKEYEN(TORVEREX.header.KEYEN.OFF)
                Return result
            End If
        End If

        If Not GeneralSettingInput.Alarm Then
            If Priority.Value <= TORVEREX.Funzioni.ProjMan.GetMaxNotAlarmPriority(_plant.Id, Nothing, Nothing) Then
                TORVEREX.AlertHelper.Show("Warning", TORVEREX.TranslationExtensions.Localize("The priority must be") & " > " & TORVEREX.Funzioni.ProjMan.GetMaxNotAlarmPriority(_plant.Id, Nothing, Nothing).ToString, True, False)
                HighlightPriorityError()

                toolTip.Show("La priorità non dell'allarme deve essere maggiore di " & TORVEREX.Funzioni.ProjMan.GetMaxNotAlarmPriority(_plant.Id, Nothing, Nothing).ToString, Priority, 5000)
                result = False
                meKEY.setKEYEN(TORVEREX.header.KEYEN.OFF)
                Return result
            End If
        End If
        ' The priority control, its slider label and its text box are set back to black on success.
        Priority.ForeColor = Color.Black
        Priority.tbPriority.Properties.LabelAppearance.ForeColor = Color.Black
        Priority.TextBox1.ForeColor = Color.Black
        Return result
    End Function
    ''' <summary>
    ''' Colors the slider label and text box red; an error here is only logged, so validation goes
    ''' on.
    ''' </summary>
    Private Sub HighlightPriorityError()
        Try
            Priority.tbPriority.Properties.LabelAppearance.ForeColor = Color.Red
            Priority.TextBox1.ForeColor = Color.Red
        Catch ex As Exception
            TORVEREX.LoggerHelper.LogError("HighlightPriorityError failed: " & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Only plant 1 has loop destinations. The code before the first ":" is trimmed and counts as a
    ''' loop if it starts with "GL" (any case), or with a digit other than "1". On plant 1, "GL3:
    ''' Hall" and "2: Zone" are loops, while "1: Zone" and "12: Zone" are not. Empty or Nothing is
    ''' never a loop.
    ''' </summary>
    Private Function IsLoop(destination As String, plantId As Integer) As Boolean
        If String.IsNullOrEmpty(destination) Then Return False

        Dim rawCode As String = destination.Split(":")(0).Trim()

        If rawCode.StartsWith("GL", StringComparison.OrdinalIgnoreCase) AndAlso plantId = 1 Then
            Return True
        ElseIf rawCode.Length > 0 AndAlso Char.IsDigit(rawCode(0)) AndAlso Not rawCode.StartsWith("1") AndAlso plantId = 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Converts DEFAULT slots to DEFAULT_LOOP for a loop destination, then runs two checks. A first
    ''' slot of a default type with empty info fails, and so does a missing first message in the
    ''' panel. Either failure colors the first title, alerts, sets the key to OFF and returns False.
    ''' Otherwise result comes back as passed in, so an earlier failure is kept.
    ''' </summary>
    Public Function ValidateAudioFiles(result As Boolean) As Boolean

        If IsLoop(GeneralSettingInput.DefaultDestination, _plant.Id) AndAlso meKEY.exPACK.payload.seq(0).type = AudioType.DEFAULT Then
            Dim oneOfValue As audioInfo = meKEY.exPACK.payload.seq(0)
            If oneOfValue.type = AudioType.DEFAULT Then oneOfValue.type = AudioType.DEFAULT_LOOP
            meKEY.exPACK.payload.seq(0) = oneOfValue
        End If

        If IsLoop(GeneralSettingInput.DefaultDestination, _plant.Id) AndAlso meKEY.exPACK.payload.seq(1).type = AudioType.DEFAULT Then
            Dim oneOfValue As audioInfo = meKEY.exPACK.payload.seq(1)
            If oneOfValue.type = AudioType.DEFAULT Then oneOfValue.type = AudioType.DEFAULT_LOOP
            meKEY.exPACK.payload.seq(1) = oneOfValue
        End If

        If IsLoop(GeneralSettingInput.DefaultDestination, _plant.Id) AndAlso meKEY.exPACK.payload.seq(2).type = AudioType.DEFAULT Then
            Dim oneOfValue As audioInfo = meKEY.exPACK.payload.seq(2)
            If oneOfValue.type = AudioType.DEFAULT Then oneOfValue.type = AudioType.DEFAULT_LOOP
            meKEY.exPACK.payload.seq(2) = oneOfValue
        End If

        If meKEY.exPACK.payload.seq IsNot Nothing AndAlso (meKEY.exPACK.payload.seq(0).type = AudioType.DEFAULT Or meKEY.exPACK.payload.seq(0).type = AudioType.DEFAULT_LOOP) AndAlso String.IsNullOrEmpty(meKEY.exPACK.payload.seq(0).info) Then

            SelectMessageAudio.SetColorTitle(True, False, False)

            TORVEREX.AlertHelper.Show("Error", "Key " & (KeyId + 1).ToString & vbCrLf & TORVEREX.TranslationExtensions.Localize("Check Audio"), True, False)

            result = False

            meKEY.setKEYEN(TORVEREX.header.KEYEN.OFF)
        Else
            SelectMessageAudio.SetColorTitle(False, False, False)

        End If

        ' This check reads the panel's FirstMessage, not the stored payload; a key can pass the
        ' payload check above and still fail here.
        If SelectMessageAudio.FirstMessage Is Nothing Then

            SelectMessageAudio.SetColorTitle(True, False, False)
            TORVEREX.AlertHelper.Show("Error", "Key " & (KeyId + 1).ToString & vbCrLf & TORVEREX.TranslationExtensions.Localize("Check Audio"), True, False)
            result = False
            meKEY.setKEYEN(TORVEREX.header.KEYEN.OFF)
        Else
            SelectMessageAudio.SetColorTitle(False, False, False)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Recomputes the key type first. F keys need no destination and get "F:F:F". Any other type
    ''' fails when the panel destination is empty: it alerts, sets the key to OFF and returns False.
    ''' Otherwise result is returned as passed in.
    ''' </summary>
    Public Function ValidateDestination(result As Boolean, Optional isloop As Boolean = False) As Boolean
        meKEY.type = get_key_type(isloop)

        If meKEY.type = TORVEREX.header.KeyType.F Then
            meKEY.exPACK.destination = "F:F:F"

        Else
            If String.IsNullOrEmpty(GeneralSettingInput.DefaultDestination) Then

                TORVEREX.AlertHelper.Show("Error", "Key " & (KeyId + 1).ToString & vbCrLf & TORVEREX.TranslationExtensions.Localize("Default Destination is empty"), True, False)


                result = False

                meKEY.setKEYEN(TORVEREX.header.KEYEN.OFF)
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Key type for the panels' current state on this key's keyboard type.
    ''' </summary>
    Private Function get_key_type(isLoop As Boolean) As TORVEREX.header.KeyType
        Return find_key_type(meKBD.type, isLoop)
    End Function

    ''' <summary>
    ''' Chooses a key type, checking rules in order. A keys stay A, key index 4 on VVF is F, and
    ''' alarm keys are GENERIC. After that the three audio slots decide: PC_mic anywhere gives PTT,
    ''' or PTT_PRELOOP on a loop. For example, non-loop slots [DEFAULT, MIC "MIC", …] give MUSIC,
    ''' because the DEFAULT test comes before the MIC tests. The audio panel's SoundPak must have at
    ''' least three slots.
    ''' </summary>
    Public Function find_key_type(keyboardType As TORVEREX.header.KbdType, isLoop As Boolean) As TORVEREX.header.KeyType
        If meKEY.type = TORVEREX.header.KeyType.A Then
            Return TORVEREX.header.KeyType.A
        ElseIf keyboardType = TORVEREX.header.KbdType.VVF AndAlso KeyId = 4 Then
            Return TORVEREX.header.KeyType.F
        ElseIf GeneralSettingInput.Alarm Then
            Return TORVEREX.header.KeyType.GENERIC
        End If
        Dim audiopack As TORVEREX.exec_pack.audioInfo() = SelectMessageAudio.SoundPak.seq
        If (audiopack(0).type = AudioType.PC_mic Or audiopack(1).type = AudioType.PC_mic Or audiopack(2).type = AudioType.PC_mic) AndAlso Not isLoop Then
            Return TORVEREX.header.KeyType.PTT
        ElseIf (audiopack(0).type = AudioType.PC_mic Or audiopack(1).type = AudioType.PC_mic Or audiopack(2).type = AudioType.PC_mic) AndAlso isLoop Then
            Return TORVEREX.header.KeyType.PTT_PRELOOP

        ElseIf ((audiopack(0).type = AudioType.MIC AndAlso audiopack(0).info = "MIC") Or
       (audiopack(1).type = AudioType.MIC AndAlso audiopack(1).info = "MIC") Or
       (audiopack(2).type = AudioType.MIC AndAlso audiopack(2).info = "MIC")) AndAlso
       isLoop Then
            Return TORVEREX.header.KeyType.PTT_PRELOOP

        ElseIf (audiopack(0).type = AudioType.DEFAULT Or audiopack(1).type = AudioType.DEFAULT Or audiopack(2).type = AudioType.DEFAULT) AndAlso Not isLoop Then
            Return TORVEREX.header.KeyType.MUSIC

        ElseIf audiopack(0).type = AudioType.MIC AndAlso audiopack(0).info = "MIC" AndAlso Not isLoop Then
            Return TORVEREX.header.KeyType.PTT

        ElseIf audiopack(1).type = AudioType.MIC AndAlso audiopack(1).info = "MIC" AndAlso Not isLoop Then
            Return TORVEREX.header.KeyType.PTT
        ElseIf audiopack(2).type = AudioType.MIC AndAlso audiopack(2).info = "MIC" AndAlso Not isLoop Then
            Return TORVEREX.header.KeyType.PTT

        ElseIf audiopack(0).type = AudioType.MIC Then
            Return TORVEREX.header.KeyType.PTT_PRELOOP

        ElseIf audiopack(0).type = AudioType.MUSIC Then
            Return TORVEREX.header.KeyType.PTT_PRELOOP


        ElseIf audiopack(0).type = AudioType.DEFAULT_LOOP Or audiopack(0).type = AudioType.MIC_LOOP Or audiopack(0).type = AudioType.MUSIC_LOOP Then
            Return TORVEREX.header.KeyType.PRELOOP

        ElseIf (audiopack(0).type = AudioType.DEFAULT Or audiopack(1).type = AudioType.DEFAULT Or audiopack(2).type = AudioType.DEFAULT) AndAlso isLoop Then
            Return TORVEREX.header.KeyType.PRELOOP
        Else
            Return TORVEREX.header.KeyType.NORMAL
        End If

    End Function

    ''' <summary>
    ''' Removes the key through tKey.DeleteKey, with no check or confirmation.
    ''' </summary>
    Public Sub deleteME()
        meKEY.DeleteKey()
    End Sub

    ''' <summary>
    ''' Writes ENABLE directly, with none of the deletion that checkPACK does for a disabled key.
    ''' </summary>
    Public Sub setKEYEN(newK As TORVEREX.header.KEYEN)
        meKEY.ENABLE = newK
    End Sub

    Public Function getKEYEN() As TORVEREX.header.KEYEN
        Return meKEY.ENABLE
    End Function

    Private Sub SettingSingleKey_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Keeps users from rearranging the panel layout at run time.
        LayoutControl1.AllowCustomization = False
    End Sub
    ''' <summary>
    ''' Caches the destination state so later events from the other handlers can pass it on, then
    ''' raises DestinationChanged.
    ''' </summary>
    Protected Sub OnDestinationValuesChanged(name As String, defaultDestination As String, loopCondition As Boolean)
        _isDestinationSet = Not String.IsNullOrEmpty(defaultDestination)
        _defaultDestination = defaultDestination
        _isLoop = loopCondition
        RaiseEvent DestinationChanged(KeyId, defaultDestination, name, _isFirstAudioSet, loopCondition)
    End Sub

    ''' <summary>
    ''' Caches the alarm toggle for FirstAudioUpdated and raises ToggleCheckedChanged with the other
    ''' cached values.
    ''' </summary>
    Protected Sub OnToggleCheckedChanged(isChecked As Boolean)
        _alarmChecked = isChecked
        RaiseEvent ToggleCheckedChanged(KeyId, isChecked, _defaultDestination, _isLoop, _isDestinationSet, _isFirstAudioSet)
    End Sub

    ''' <summary>
    ''' Loop destinations allow only the first message: slots two and three are locked and set to
    ''' "No Used". Otherwise slot two is unlocked unless the first message is the localized MIC
    ''' text; slot three is left as it is.
    ''' </summary>
    Private Sub OnNofityDestinationChanged(dest As String)
        SelectMessageAudio.Destination = dest
        If IsLoop(dest, _plant.Id) Then
            SelectMessageAudio.luSecondMessage.Enabled = False
            SelectMessageAudio.luThreeMessage.Enabled = False
            SelectMessageAudio.luSecondMessage.EditValue = "No Used"
            SelectMessageAudio.luThreeMessage.EditValue = "No Used"
        Else
            If SelectMessageAudio.luFirstMessage.EditValue <> TORVEREX.TranslationExtensions.Localize("MIC") Then SelectMessageAudio.luSecondMessage.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Any non-Nothing element counts as a first audio being set.
    ''' </summary>
    Protected Sub OnAudioUpdated(element As Object)
        _isFirstAudioSet = element IsNot Nothing
        RaiseEvent FirstAudioUpdated(KeyId, element, _isDestinationSet, _defaultDestination, _isLoop, _alarmChecked)
    End Sub

    ''' <summary>
    ''' On a loop, a first message other than the two internal messages unlocks the Ethernet toggle.
    ''' An internal first message locks it and turns it off. Leaving a loop always locks it and
    ''' turns it off. On a loop with no first message the toggle is left unchanged.
    ''' </summary>
    Private Sub OnLoopDestinationChanged(isLoop As Boolean)
        If isLoop AndAlso SelectMessageAudio.FirstMessage IsNot Nothing _
           AndAlso SelectMessageAudio.FirstMessage.Type <> TORVEREX.TranslationExtensions.Localize("Internal message 1") _
           AndAlso SelectMessageAudio.FirstMessage.Type <> TORVEREX.TranslationExtensions.Localize("Internal message 2") Then
            SelectMessageAudio.EnableEthernetToggle(isLoop)
        ElseIf isLoop AndAlso SelectMessageAudio.FirstMessage IsNot Nothing Then
            If SelectMessageAudio.FirstMessage.Type = TORVEREX.TranslationExtensions.Localize("Internal message 1") OrElse SelectMessageAudio.FirstMessage.Type = TORVEREX.TranslationExtensions.Localize("Internal message 2") Then
                SelectMessageAudio.EnableEthernetToggle(False)
                SelectMessageAudio.SetEthernetToggleValue(False)
            End If
        End If

        If Not isLoop Then
            SelectMessageAudio.EnableEthernetToggle(isLoop)
            SelectMessageAudio.SetEthernetToggleValue(False)
        End If
    End Sub

End Class
