Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.ButtonsPanelControl
Imports DevExpress.XtraLayout
Imports DevExpress.Utils
Imports DevExpress.XtraLayout.Utils
Imports DevExpress.XtraBars.Docking2010
Imports TORVEREX
Imports System.Diagnostics.Eventing

''' <summary>
''' Edits one keyboard of a plant: its general fields, microphone check, music, equalizer, and one
''' collapsible layout group per key, each holding a SettingSingleKey editor. The constructor loads
''' the editors from the keyboard it is given and takes a snapshot in OriginalKBD. SaveState
''' validates the name, writes every key editor and the general fields back into meKBD, stores them
''' through ProjMan, then replaces the snapshot. HasUnsavedChanges rebuilds the same state from the
''' editors and compares it with that snapshot. Events from the key editors rebuild each group
''' caption from the key label, destination, name and key type, plus an alarm icon. The host learns
''' the outcome through Result.
''' </summary>
Public Class KeyboardControl
    Inherits XtraUserControl
    Implements InterfaceSettingsControl
    Implements IUnsavedChanges

    ''' <summary>
    ''' The keyboard being edited; SaveState writes the editors' values into it, passes it to
    ''' ProjMan.UpdateKeyboard and raises it in Result, and RevertState replaces it with a copy of
    ''' OriginalKBD.
    ''' </summary>
    Private meKBD As Keyboards.Keyboard
    ''' <summary>
    ''' Baseline for change detection: built by CopyKBD in the constructor, replaced by CopySavedKBD
    ''' after each successful save, compared in HasUnsavedChanges and copied back by RevertState.
    ''' </summary>
    Private OriginalKBD As Keyboards.Keyboard
    ''' <summary>
    ''' Plant that owns the keyboard; its plant_id goes to ProjMan and to the default Oid, and its
    ''' tastiere list is searched for duplicate names in SaveState.
    ''' </summary>
    Dim impianto As plant.tPLANT
    ''' <summary>
    ''' Index into meKBD.keys of the key that the context menu's remove item acts on.
    ''' </summary>
    Dim tasto_premuto As Integer
    ''' <summary>
    ''' Tree node the panel was opened for; its Type drives update_buttons, and it is passed back
    ''' unchanged in every Result event.
    ''' </summary>
    Dim _node As FocusedNodeInfo
    ''' <summary>
    ''' Scratch copy of a group caption while a header is being rebuilt.
    ''' </summary>
    Dim currentText As String
    ''' <summary>
    ''' Layout group of each key, keyed by 0-based key index. The toggle handlers index it directly,
    ''' so a missing key raises KeyNotFoundException there. The header builders check ContainsKey
    ''' first.
    ''' </summary>
    Dim keyGroups As New Dictionary(Of Integer, LayoutControlGroup)
    ''' <summary>
    ''' Set from the latest destination event; cleared together with _isFirstAudioSet when a key is
    ''' switched off.
    ''' </summary>
    Dim _isDestinationSet As Boolean = False
    Dim _isFirstAudioSet As Boolean = False
    ''' <summary>
    ''' Values from the most recent destination or header event. UpdateHeader first sets
    ''' _currentName from the key's own editor, so a caption never takes another key's name.
    ''' </summary>
    Dim _currentKeyId As Integer
    Dim _currentDefaultDestination As String
    Dim _currentAudio
    Dim _currentName As String
    Dim _isLoop As Boolean = False
    ''' <summary>
    ''' Alarm toggle state per key index, filled by OnToggleCheckedChanged; a key with no entry is
    ''' drawn with the notifications_off icon.
    ''' </summary>
    Dim _alarmChecked As New Dictionary(Of Integer, Boolean)
    Dim _payloadValues
    ''' <summary>
    ''' Key type text last appended to a group caption.
    ''' </summary>
    Dim _keyType As String

#Region "ContactOutput event subscription"
    ''' <summary>
    ''' Each slot's LocalMiuSelected event is routed to UpdateContactOutput through Handles; Dispose
    ''' in the designer part detaches and clears all seven.
    ''' </summary>
    Private WithEvents _contactOutput1 As ContactOutput
    Private WithEvents _contactOutput2 As ContactOutput
    Private WithEvents _contactOutput3 As ContactOutput
    Private WithEvents _contactOutput4 As ContactOutput
    Private WithEvents _contactOutput5 As ContactOutput
    Private WithEvents _contactOutput6 As ContactOutput
    Private WithEvents _contactOutput7 As ContactOutput
#End Region

    Public Event oldResult(dr As Windows.Forms.DialogResult, kbd As Keyboards.Keyboard)
    ''' <summary>
    ''' Raised with OK and the saved keyboard after SaveState succeeds, and with Cancel by
    ''' DiscardState; a save that fails or is rejected raises nothing.
    ''' </summary>
    Public Event Result(dr As Windows.Forms.DialogResult, kbd As Keyboards.Keyboard, node As FocusedNodeInfo)

    ''' <summary>
    ''' Key editors that OnBusIdChanged renames when the bus id changes.
    ''' </summary>
    Dim keyControls As New List(Of SettingSingleKey)

    ''' <summary>
    ''' InitializeComponent must run first, because every step below uses the designer controls. The
    ''' equalizer editor is seeded from the mean values the keyboard reports before meKBD is
    ''' assigned.
    ''' </summary>
    Public Sub New(cfgKBD As Keyboards.Keyboard, ByVal imp As plant.tPLANT, node As FocusedNodeInfo)
        InitializeComponent()
        If node IsNot Nothing Then _node = node
        Dim EQ_Volume, EQ_Bass, EQ_Mid, EQ_Treble As Integer
        cfgKBD.GetEqualizerMeanValues(EQ_Volume, EQ_Bass, EQ_Mid, EQ_Treble)
        EQ_VOL_PAN.Setup(EQ_Volume, EQ_Bass, EQ_Mid, EQ_Treble, "Equalizer", 15)

        meKBD = cfgKBD
        ' Builds a missing Oid as plant id, bus segment and 0. For example, plant 7 with busid
        ' "1.4" gives "7:4:0". A busid with no dot has no second segment; FirstOrDefault returns
        ' Nothing, which String.Join writes as empty, giving "7::0".
        If String.IsNullOrEmpty(meKBD.Oid) Then meKBD.Oid = String.Join(":", imp.get_plant_id().ToString, meKBD.get_busid().Split(".").Skip(1).FirstOrDefault, "0")
        impianto = imp
        ' In a strict EN54 project, ENTRANCE_TINY and VIDEO keyboards get the microphone check box
        ' disabled so the user cannot change it.
        If (meKBD.type = header.KbdType.ENTRANCE_TINY Or meKBD.type = header.KbdType.VIDEO) AndAlso ProjMan.get_project_info().strictEN54 = True Then
            KeyboardGeneralSettingsControl.MIC_CHECK.Checked = True
            KeyboardGeneralSettingsControl.MIC_CHECK.Enabled = False
        End If
        KeyboardGeneralSettingsControl.MIC_CHECK.Checked = meKBD.checkMIC
        If meKBD.Notes = "" Then
            meKBD.set_Note(meKBD.get_note())
        End If

        EnableEqualizer()
        ' The node's Type picks the key rules, and Result hands the node back to the host.
        update_buttons(node.Type)
        'Init keyboard settings control 
        'pass KBD TO KeyboardGeneralSettings
        Me.KeyboardGeneralSettingsControl.Init(Me.meKBD, Me.impianto)
        ' The snapshot is taken after the settings control is initialised, because CopyKBD can
        ' read keys from the key editors when no key has an exPACK name.
        OriginalKBD = CopyKBD(meKBD)

        ' Subscribed last, so values set during construction do not rename keys.
        AddHandler KeyboardGeneralSettingsControl.BusIdChanged, AddressOf OnBusIdChanged
    End Sub
    ''' <summary>
    ''' Pushes a new bus id to every key editor so each one can rebuild its key name for that bus.
    ''' </summary>
    Private Sub OnBusIdChanged(newBusId As String)
        ' Questo metodo si attiverà ogni volta che il BusId cambia.
        ' Aggiorna i nomi dei tasti per il nuovo BusId.
        For Each keyControl As SettingSingleKey In keyControls
            keyControl.UpdateKeyNameForNewBus(newBusId)
        Next
    End Sub
    ''' <summary>
    ''' Restores meKBD from a fresh copy of the baseline, so later edits do not touch OriginalKBD,
    ''' then stores the restored keyboard in the project.
    ''' </summary>
    Sub RevertState() Implements IUnsavedChanges.RevertState
        meKBD = CopyKBD(OriginalKBD)
        ProjMan.UpdateKeyboard(meKBD, impianto.get_plant_id())
    End Sub

    ''' <summary>
    ''' Builds a new tKBD from the scalar fields of source. Keys come from source when at least one
    ''' key has an exPACK name, each copied through ComponentComparer.copyKey. Otherwise, including
    ''' when keys is Nothing or empty (Any is False), the keys are rebuilt from the live key editors
    ''' under LayoutControlGroupKey. This copy carries neither id nor equalizer values;
    ''' HasUnsavedChanges sets those itself.
    ''' </summary>
    Function CopyKBD(ByVal source As Keyboards.Keyboard) As Keyboards.Keyboard
        Dim destination As New Keyboards.Keyboard()
        ' Simple property assignments
        destination.name = source.name
        destination.type = source.type
        destination.checkMIC = source.checkMIC
        destination.allChime = source.allChime
        destination.allChimeName = source.allChimeName
        destination.xPOS = source.xPOS
        destination.set_busid(source.get_busid())
        destination.yPOS = source.yPOS
        destination.uniqueID = source.uniqueID
        destination.checkMusic = source.checkMusic
        destination.Oid = source.Oid
        destination.Notes = source.Notes

        ' Check if the keys are defined in the source
        If source.keys IsNot Nothing AndAlso source.keys.Any(Function(k) k.exPACK.name IsNot Nothing) Then
            If source.keys IsNot Nothing Then
                'Copy keys
                Dim copiedKeys As New List(Of Keyboards.tKey)
                For Each key As Keyboards.tKey In source.keys
                    copiedKeys.Add(ComponentComparer.copyKey(key))
                Next
                destination.keys = copiedKeys
            End If
        Else
            'case key all checked (default) so exPack is not set and we copy from LayoutControlGroupKey
            For Each group As Object In LayoutControlGroupKey.Items
                If TypeOf group Is DevExpress.XtraLayout.LayoutControlGroup Then
                    Dim groupKey As LayoutControlGroup = DirectCast(group, LayoutControlGroup)
                    For Each item As Object In groupKey.Items
                        If TypeOf item Is LayoutControlItem Then
                            Dim controlItem As LayoutControlItem = DirectCast(item, LayoutControlItem)
                            If controlItem.Control.GetType() Is GetType(SettingSingleKey) Then
                                Dim keyId As SettingSingleKey = DirectCast(controlItem.Control, SettingSingleKey)
                                ' The key list is created lazily, only when the first key editor
                                ' is found.
                                If destination.keys Is Nothing Then destination.init_keys()
                                ' getPACK with the keyboard type runs before returnKEY;
                                ' HasUnsavedChanges uses the same pairing.
                                keyId.getPACK(destination.type)
                                destination.set_key(keyId.KeyId, keyId.returnKEY())
                            End If
                        End If
                    Next
                End If
            Next
        End If

        Return destination
    End Function

    ''' <summary>
    ''' Snapshot taken after a save: scalar fields and the keys come from source, then name, notes,
    ''' mic check, music and equalizer are read back from the editors. The baseline therefore
    ''' matches what the editors show at save time.
    ''' </summary>
    Function CopySavedKBD(ByVal source As Keyboards.Keyboard) As Keyboards.Keyboard
        Dim destination As New Keyboards.Keyboard()
        ' Simple property assignments
        destination.name = source.name
        destination.type = source.type
        destination.checkMIC = source.checkMIC
        destination.allChime = source.allChime
        destination.allChimeName = source.allChimeName
        destination.xPOS = source.xPOS
        destination.set_busid(source.get_busid())
        destination.yPOS = source.yPOS
        destination.uniqueID = source.uniqueID
        destination.checkMusic = source.checkMusic
        destination.Oid = source.Oid
        destination.Notes = source.Notes
        destination.keys = source.keys

        destination.name = Me.KeyboardGeneralSettingsControl.KeyboardName

        destination.Notes = Me.KeyboardGeneralSettingsControl.Notes

        destination.checkMIC = Me.KeyboardGeneralSettingsControl.CheckMic
        destination.checkMusic = Me.toggleMusic.EditValue

        destination.UpdateEqualizerValues(Me.EQ_VOL_PAN.Volume, Me.EQ_VOL_PAN.Bass, Me.EQ_VOL_PAN.Mid, Me.EQ_VOL_PAN.Treble)

        Return destination
    End Function

    ''' <summary>
    ''' Adds under LayoutControlGroupKey one group "keyGroup_&lt;index&gt;" per key of meKBD, holding a
    ''' SettingSingleKey set up for that key, with its events and header toggle wired. Keys that
    ''' already have a group only have their editor set up again from meKBD.
    ''' </summary>
    Sub update_buttons(type As TypeComponent)
        For i = 0 To meKBD.keys.Count - 1
            If keyGroups.ContainsKey(i) Then
                DirectCast(keyGroups(i).Items.OfType(Of LayoutControlItem).First().Control, SettingSingleKey).Setup(meKBD.keys(i), True, impianto, i, type, meKBD.Oid)
                Continue For
            End If
            Dim group As New LayoutControlGroup With {.Name = "keyGroup_" & i, .Text = If(meKBD.keys(i).type = header.KeyType.DIALER_KEY, "Dialer ", "Key ") & (i + 1)}
            Dim settingsKey As New SettingSingleKey With {.Name = "keyControl_" & i}
            group.AddItem(New LayoutControlItem With {.Control = settingsKey, .TextVisible = False})
            LayoutControlGroupKey.AddItem(group)
            keyGroups(i) = group
            keyControls.Add(settingsKey)
            AddHandler settingsKey.DestinationChanged, AddressOf OnDestinationValuesChanged
            AddHandler settingsKey.FirstAudioUpdated, AddressOf OnFirstAudioUpdated
            AddHandler settingsKey.ToggleCheckedChanged, AddressOf OnToggleCheckedChanged
            settingsKey.Setup(meKBD.keys(i), True, impianto, i, type, meKBD.Oid)
            ' The WithEvents fields keep the contact outputs of the first seven keys in step.
            Select Case i
                Case 0 : _contactOutput1 = settingsKey.ContactOutput
                Case 1 : _contactOutput2 = settingsKey.ContactOutput
                Case 2 : _contactOutput3 = settingsKey.ContactOutput
                Case 3 : _contactOutput4 = settingsKey.ContactOutput
                Case 4 : _contactOutput5 = settingsKey.ContactOutput
                Case 5 : _contactOutput6 = settingsKey.ContactOutput
                Case 6 : _contactOutput7 = settingsKey.ContactOutput
            End Select
            AddToggleButton(group, meKBD.keys(i).ENABLE, i)
        Next
    End Sub

    ''' <summary>
    ''' Adds a check-style header button to a key's group, with the key index in Tag. Image index 0
    ''' of laySvgImages (toggleOFFGrey) marks a disabled key and index 1 (toggleONgreen) an enabled
    ''' one. A disabled key's group is collapsed and its expand arrow hidden.
    ''' </summary>
    Private Sub AddToggleButton(group As LayoutControlGroup, enableState As header.KEYEN, keyId As Integer)
        Dim toggleButton As New GroupBoxButton("", True, Nothing)
        toggleButton.ImageOptions.SvgImage = If(enableState = header.KEYEN.disable, laySvgImages(0), laySvgImages(1))
        toggleButton.ImageOptions.SvgImageSize = New Size(20, 20)
        toggleButton.Checked = enableState = header.KEYEN.enable
        toggleButton.Caption = ""
        toggleButton.UseCaption = False 'Don't display caption
        toggleButton.Visible = True
        ' The check handlers act only on a button whose VisibleIndex is 0.
        toggleButton.VisibleIndex = 0
        toggleButton.Style = ButtonStyle.CheckButton
        toggleButton.Tag = keyId  ' Store the keyId in the Tag property

        If enableState = header.KEYEN.disable Then
            group.Expanded = False
            group.ExpandButtonVisible = False
        Else
            group.Expanded = True
            group.ExpandButtonVisible = True
        End If


        group.CustomHeaderButtons.Add(toggleButton)
        ' Index 0 is the button just added only when the group had no header buttons before.
        group.CustomHeaderButtons(0).Properties.Checked = If(enableState = header.KEYEN.enable, True, False)
        group.CustomHeaderButtons(0).Properties.ImageOptions.SvgImage = If(enableState = header.KEYEN.disable, laySvgImages(0), laySvgImages(1))

        AddHandler group.CustomButtonChecked, AddressOf group_CustomHeaderButtonCheck

        AddHandler group.CustomButtonUnchecked, AddressOf group_CustomHeaderButtonUnCheck

        ' A disabled key goes through the same path as a user switching it off, so its editor is
        ' reset and its caption trimmed. keyGroups and meKBD.keys must already hold keyId, or the
        ' handler throws.
        If enableState = header.KEYEN.disable Then
            Dim ea As New BaseButtonEventArgs(group.CustomHeaderButtons(0))
            group_CustomHeaderButtonUnCheck(group, ea)
        End If
    End Sub

    ''' <summary>
    ''' Switching a key on expands its group, shows the green icon and sets its editor to enable. On
    ''' DEVICE_AUDIO keyboards, key index 3 (the fourth key) also turns the music switch on.
    ''' </summary>
    Private Sub group_CustomHeaderButtonCheck(sender As Object, e As BaseButtonEventArgs)
        If TypeOf e.Button Is GroupBoxButton Then
            Dim button As GroupBoxButton = CType(e.Button, GroupBoxButton)
            Dim keyId As Integer = CInt(button.Tag)
            Dim key As Keyboards.tKey = meKBD.keys(keyId)
            Dim group As LayoutControlGroup = keyGroups(keyId)
            If button.VisibleIndex = 0 Then
                group.ExpandButtonVisible = True
                group.Expanded = True
                button.ImageOptions.SvgImage = laySvgImages(1)
                Dim controlItem As LayoutControlItem = group.Items.OfType(Of LayoutControlItem).FirstOrDefault()
                If controlItem IsNot Nothing AndAlso TypeOf controlItem.Control Is SettingSingleKey Then
                    Dim settingsKey As SettingSingleKey = DirectCast(controlItem.Control, SettingSingleKey)
                    settingsKey.setKEYEN(header.KEYEN.enable)
                End If

            End If
            If meKBD.type = header.KbdType.DEVICE_AUDIO AndAlso keyId = 3 Then
                Me.toggleMusic.EditValue = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switching a key off collapses its group, disables and resets its editor and clears the
    ''' destination and audio flags. The reset name uses the second busid segment and a 1-based key
    ''' number: busid "2.5" and keyId 3 give "Key 5.4", and busid "5" gives the same. On
    ''' DEVICE_AUDIO keyboards, key index 3 also turns music off.
    ''' </summary>
    Private Sub group_CustomHeaderButtonUnCheck(sender As Object, e As BaseButtonEventArgs)
        If TypeOf e.Button Is GroupBoxButton OrElse TypeOf e.Button Is CheckButton Then
            Dim button As GroupBoxButton = CType(e.Button, GroupBoxButton)
            Dim keyId As Integer = CInt(button.Tag)

            Dim key As Keyboards.tKey = meKBD.keys(keyId)
            Dim kType As header.KbdType = meKBD.type
            Dim group As LayoutControlGroup = keyGroups(keyId)
            Dim currentbusid As String = meKBD.get_busid().ToString
            Dim BusId As String
            If currentbusid.Contains(".") Then
                BusId = currentbusid.Split(".")(1)
            Else
                BusId = currentbusid
            End If
            If button.VisibleIndex = 0 Then
                group.Expanded = False
                group.ExpandButtonVisible = False
                button.ImageOptions.SvgImage = laySvgImages(0)
                Dim controlItem As LayoutControlItem = group.Items.OfType(Of LayoutControlItem).FirstOrDefault()
                If controlItem IsNot Nothing AndAlso TypeOf controlItem.Control Is SettingSingleKey Then
                    Dim settingsKey As SettingSingleKey = DirectCast(controlItem.Control, SettingSingleKey)
                    settingsKey.setKEYEN(header.KEYEN.disable)
                    Dim KeyName As String = "Key " & BusId & "." & (keyId + 1).ToString
                    settingsKey.ResetKey(kType, KeyName)
                    _isDestinationSet = False
                    _isFirstAudioSet = False
                End If
                If kType = header.KbdType.DEVICE_AUDIO AndAlso keyId = 3 Then
                    Me.toggleMusic.EditValue = False
                End If
                ' Set the ImageOptions.SvgImage property to Nothing
                group.CaptionImageOptions.SvgImage = Nothing
                ' The caption keeps only the text before its first hyphen: "Key 4 - Hall - Ring -
                ' x" becomes "Key 4". A hyphen inside the label itself also cuts it there.
                If Not String.IsNullOrEmpty(keyGroups(keyId).Text) Then
                    group.Text = keyGroups(keyId).Text.Split("-")(0).Trim()
                End If

            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns one tree node per audio step in the first three entries of snd.seq, stopping at the
    ''' first no_audio. Two steps followed by no_audio stop at i = 2, and ReDim alarm(1) keeps two
    ''' nodes. No_audio first gives ReDim alarm(-1), an empty array. Three steps return all three
    ''' nodes.
    ''' </summary>
    Function get_tree(ByVal snd As exec_pack.soundPak) As TreeNode()
        Dim alarm As TreeNode() = New TreeNode(2) {}
        Dim i As Integer
        For i = 0 To 2 'maxseq
            Dim ai As exec_pack.audioInfo = snd.seq(i)
            If ai.type = header.AudioType.no_audio Then
                ReDim Preserve alarm(i - 1)
                Exit For
            Else
                alarm(i) = New TreeNode(convert_audio_names_type(ai.type))
            End If
        Next
        Return alarm
    End Function
    ''' <summary>
    ''' Called after construction, after a key removal and on clicks on the key settings group.
    ''' </summary>
    Sub EnableEqualizer()
        EQ_VOL_PAN.Enabled = True
    End Sub

    ''' <summary>
    ''' Only keys of type output can be removed; any other type shows an information alert and
    ''' stops. After confirmation the key is cleared, stored through ProjMan and the buttons are
    ''' refreshed for the current node.
    ''' </summary>
    Private Sub kmnuDelKey_Click(sender As Object, e As EventArgs) Handles kmnuDelKey.Click

        Dim index As Integer = tasto_premuto
        Dim key As Keyboards.tKey = meKBD.keys.Item(index)
        If Not key.type = header.KeyType.output Then
            AlertHelper.Show("information", Localize("Enable 3rd Output"), True, False)
            Exit Sub
        End If
        If FlyoutMessageHelper.Show(Localize("packet Cancelling"), Localize("Do you really want to remove the packet?"), FlyoutMessageHelper.FlyoutMessageType.YesNo) = Windows.Forms.DialogResult.Yes Then
            key.DeleteKey()
            'save key to mem
            ProjMan.update_key_proj(key, index, meKBD.uniqueID, impianto)
            EnableEqualizer()
            update_buttons(_node.Type)
        End If

    End Sub
    ''' <summary>
    ''' Rejects an empty or whitespace name, and a name already used by another keyboard of the
    ''' plant. The duplicate check ignores case and excludes this keyboard by uniqueID, so "Lobby"
    ''' blocks "lobby" elsewhere but not a rename of itself. Every key editor is then written into
    ''' meKBD and stored, followed by the general fields. Any exception is shown, logged and
    ''' swallowed, and no Result is raised.
    ''' </summary>
    Sub SaveState() Implements InterfaceSettingsControl.SaveState
        Try
            Dim panels As New List(Of Keyboards.Keyboard)

            panels.AddRange(impianto.tastiere)
            Dim newKeyboardName As String = Me.KeyboardGeneralSettingsControl.KeyboardName.Trim()

            If String.IsNullOrWhiteSpace(newKeyboardName) Then
                FlyoutMessageHelper.Show("Invalid Name", Localize("You can't save a keyboard with an empty name. Please enter a name first."), FlyoutMessageHelper.FlyoutMessageType.OK)

                Exit Sub
            End If
            If panels.Any(Function(k) k.name.Equals(newKeyboardName, StringComparison.OrdinalIgnoreCase) AndAlso Not k.uniqueID = Me.meKBD.uniqueID) Then

                FlyoutMessageHelper.Show("Error", Localize($"A keyboard with the name '{newKeyboardName}' already exists."), FlyoutMessageHelper.FlyoutMessageType.OK)
                Exit Sub
            End If
            For Each group As Object In LayoutControlGroupKey.Items
                If TypeOf group Is LayoutControlGroup Then
                    Dim groupKey As LayoutControlGroup = DirectCast(group, LayoutControlGroup)
                    For Each item As Object In groupKey.Items
                        If TypeOf item Is LayoutControlItem Then
                            Dim controlItem As LayoutControlItem = DirectCast(item, LayoutControlItem)
                            If controlItem.Control.GetType() Is GetType(SettingSingleKey) Then
                                Dim keyControl As SettingSingleKey = DirectCast(controlItem.Control, SettingSingleKey)

                                'save keys to tmpKBD
                                Dim isEnabled As Boolean = keyControl.checkPACK(meKBD.type, meKBD.get_busid())
                                meKBD.set_key(keyControl.KeyId, keyControl.returnKEY())
                                'save key to mem
                                ProjMan.update_key_proj(meKBD.keys(keyControl.KeyId), keyControl.KeyId, meKBD.uniqueID, impianto)

                                'atm save config into panelcontroller only if key is enabled and confgured
                                'note: at the moment PISCINA is never able to save setting into panelcontroller due external status flag is false
                                'this causes delete of the packet->saveState procedure of packet class
                                'for PISCINA packet is always saved from editPacket menu entry and works. 
                                If isEnabled Then
                                    keyControl.ContactOutput.SaveState()
                                End If
                            End If
                        End If
                    Next
                End If
            Next
            meKBD.name = Me.KeyboardGeneralSettingsControl.KeyboardName
            ' A Nothing value from the editor keeps the existing notes.
            If Me.KeyboardGeneralSettingsControl.Notes IsNot Nothing Then
                meKBD.Notes = Me.KeyboardGeneralSettingsControl.Notes
            End If


            meKBD.set_id(Me.KeyboardGeneralSettingsControl.Id)
            meKBD.checkMIC = Me.KeyboardGeneralSettingsControl.CheckMic
            meKBD.checkMusic = Me.toggleMusic.EditValue

            meKBD.UpdateEqualizerValues(Me.EQ_VOL_PAN.Volume, Me.EQ_VOL_PAN.Bass, Me.EQ_VOL_PAN.Mid, Me.EQ_VOL_PAN.Treble)
            ' The baseline is replaced before the project update, so later HasUnsavedChanges
            ' checks measure against the state just saved.
            OriginalKBD = CopySavedKBD(meKBD)

            ProjMan.UpdateKeyboard(meKBD, impianto.get_plant_id())

            RaiseEvent Result(DialogResult.OK, meKBD, _node)
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", $"An error occurred while saving keyboard :.{ex.Message}", FlyoutMessageHelper.FlyoutMessageType.OK)

            LoggerHelper.LogError($"An error occurred while saving keyboard :.{ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Leaves meKBD and the baseline as they are; undoing edits is RevertState's job.
    ''' </summary>
    Sub DiscardState() Implements InterfaceSettingsControl.DiscardState
        RaiseEvent Result(DialogResult.Cancel, meKBD, _node)
    End Sub
    Private Sub LayoutControlGroupKey_Click(sender As Object, e As EventArgs) Handles LayoutControlGroupKey.Click
        EnableEqualizer()
    End Sub
    ''' <summary>
    ''' Makes key groups behave as an accordion: expanding a group whose name contains "keyGroup_"
    ''' collapses the others. Collapsing raises this event again with Expanded False, which does
    ''' nothing, so there is no recursion.
    ''' </summary>
    Private Sub LayoutControl1_GroupExpandChanged(sender As Object, e As LayoutGroupEventArgs) Handles LayoutControl1.GroupExpandChanged
        If e.Group.Expanded AndAlso e.Group.Name.Contains("keyGroup_") Then
            CollapseGroups(TryCast(e.Group, LayoutControlGroup))
        End If
    End Sub

    ''' <summary>
    ''' Looks only at direct child groups of LayoutControlGroupKey. If groupToSkip is Nothing (the
    ''' TryCast failed), every group collapses.
    ''' </summary>
    Private Sub CollapseGroups(groupToSkip As LayoutControlGroup)
        ' Iterate over all groups in LayoutControlGroupKey
        For Each group As Object In LayoutControlGroupKey.Items
            If TypeOf group Is LayoutControlGroup Then
                Dim subGroup As LayoutControlGroup = DirectCast(group, LayoutControlGroup)
                ' Collapse all groups except the one that was clicked on
                If Not subGroup.Equals(groupToSkip) Then
                    subGroup.Expanded = False
                End If
            End If
        Next
    End Sub
    Private Sub KeyboardControl_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Disabling the end user's possibility to modify the layout
        'IsCustomizationForm will return True when currently the LayoutControl is customized at runtime.
        Me.LayoutControl1.AllowCustomization = False
    End Sub
    ''' <summary>
    ''' Whichever contact output raised the event, the selected MIU list is assigned to the contact
    ''' output of every key editor, the sender included, so all keys share one local selection.
    ''' </summary>
    Private Sub UpdateContactOutput(mius As List(Of MiuModule.MiuBus)) Handles _contactOutput1.LocalMiuSelected, _contactOutput2.LocalMiuSelected, _contactOutput3.LocalMiuSelected, _contactOutput4.LocalMiuSelected, _contactOutput5.LocalMiuSelected, _contactOutput6.LocalMiuSelected, _contactOutput7.LocalMiuSelected
        For Each group As Object In LayoutControlGroupKey.Items
            If TypeOf group Is LayoutControlGroup Then
                Dim groupKey As LayoutControlGroup = DirectCast(group, LayoutControlGroup)

                For Each item As Object In groupKey.Items
                    If TypeOf item Is LayoutControlItem Then
                        Dim controlItem As LayoutControlItem = DirectCast(item, LayoutControlItem)
                        If controlItem.Control.GetType() Is GetType(SettingSingleKey) Then
                            Dim keyControlSetting As SettingSingleKey = DirectCast(controlItem.Control, SettingSingleKey)
                            keyControlSetting.ContactOutput.LocalMiuSelectedList = mius
                        End If
                    End If
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns the part between the first and second hyphen when the text contains " - ", e.g. "Key
    ''' 4 - Hall - Ring" gives "Hall". Any other text is returned unchanged.
    ''' </summary>
    Public Function GetDestinationText(fullText As String) As String
        ' Extract the destination text from the full text
        If fullText.Contains(" - ") Then
            Return fullText.Split("-")(1).Trim()
        Else
            Return fullText
        End If
    End Function
    'setDestination
    Private Sub OnDestinationValuesChanged(keyId As Integer, defaultDestination As String, name As String, isAudioSet As Boolean, loopCondition As Boolean)

        _isDestinationSet = Not String.IsNullOrEmpty(defaultDestination)
        _currentKeyId = keyId
        _currentDefaultDestination = defaultDestination
        _currentName = name
        _isLoop = loopCondition

        If _isDestinationSet Then
            If isAudioSet AndAlso keyGroups.ContainsKey(keyId) Then
                currentText = keyGroups(keyId).Text
                ' The prefix is re-derived from the text before the first hyphen, so rebuilding
                ' the caption again does not stack old parts.
                Dim currentKeyText As String = currentText.Split("-")(0).Trim()

                'Modify currentKeyText to include "Key " if it starts with it
                If currentText.StartsWith("Key ") Then
                    currentKeyText = "Key " & (keyId + 1).ToString
                Else
                    currentKeyText = currentText.Split("-")(0).Trim()
                End If

                If Not String.IsNullOrEmpty(name) OrElse Not String.IsNullOrEmpty(defaultDestination) Then
                    currentKeyText &= " - "
                    If Not String.IsNullOrEmpty(defaultDestination) AndAlso Not currentKeyText.StartsWith("Dialer ") Then
                        currentKeyText &= defaultDestination
                    End If

                    If Not String.IsNullOrEmpty(name) Then
                        If Not String.IsNullOrEmpty(defaultDestination) AndAlso Not currentKeyText.StartsWith("Dialer ") Then
                            currentKeyText &= " - " & name
                        Else
                            currentKeyText &= name
                        End If
                    End If
                End If
                'Get key type and f/s (FirstSecond) from SettingSingleKey object
                Dim controlItem As LayoutControlItem = keyGroups(keyId).Items.OfType(Of LayoutControlItem).FirstOrDefault()

                If controlItem IsNot Nothing AndAlso TypeOf controlItem.Control Is SettingSingleKey Then
                    Dim settingsKey As SettingSingleKey = DirectCast(controlItem.Control, SettingSingleKey)
                    ' The key type comes from the key editor when the group holds one; otherwise
                    ' the stored key's key_type is used.
                    _keyType = settingsKey.find_key_type(meKBD.type, loopCondition).ToString
                Else

                    _keyType = meKBD.keys(_currentKeyId).get_key_type().ToString
                End If
                'Append the key type to the current text
                currentKeyText &= " - " & _keyType
                keyGroups(_currentKeyId).CaptionImageOptions.Location = DevExpress.Utils.GroupElementLocation.AfterText
                Dim alrmChecked As Boolean = False
                If _alarmChecked.ContainsKey(keyId) Then
                    alrmChecked = _alarmChecked(keyId)
                End If
                ' Set the icon based on the alarm checked status
                If alrmChecked Then
                    keyGroups(_currentKeyId).CaptionImageOptions.SvgImage = My.Resources.GlobalResources.notifications_on
                Else
                    keyGroups(_currentKeyId).CaptionImageOptions.SvgImage = My.Resources.GlobalResources.notifications_off
                End If

                keyGroups(keyId).Text = currentKeyText

            End If
        End If
    End Sub

    ''' <summary>
    ''' A Nothing element means the key has no first audio. The header is rebuilt only when a
    ''' destination is also set.
    ''' </summary>
    Private Sub OnFirstAudioUpdated(keyId As Integer, element As Object, isDestSet As Boolean, defaultDestination As String, loopCondition As Boolean, isChecked As Boolean)
        _isFirstAudioSet = element IsNot Nothing
        _currentAudio = element

        If isDestSet AndAlso _isFirstAudioSet Then
            UpdateHeader(keyId, defaultDestination, loopCondition, isChecked)
        End If
    End Sub
    Private Sub OnToggleCheckedChanged(keyId As Integer, isChecked As Boolean, defaultDestination As String, loopCondition As Boolean, isDestSet As Boolean, isFirstAudioSet As Boolean)
        ' Save the state of the CheckButton
        If _alarmChecked.ContainsKey(keyId) Then
            _alarmChecked(keyId) = isChecked
        Else
            _alarmChecked.Add(keyId, isChecked)
        End If
        If isDestSet Then
            If isFirstAudioSet Then

                ' Alarm state has changed, update the header
                UpdateHeader(keyId, defaultDestination, loopCondition, isChecked)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same caption rules as OnDestinationValuesChanged, but can also run with an empty
    ''' destination. Key index 2 with no destination and the key name "Ring" gives "Key 3 - Ring -
    ''' &lt;type&gt;". With both empty it gives "Key 3 - &lt;type&gt;". A key with no group is left
    ''' untouched.
    ''' </summary>
    Private Sub UpdateHeader(keyId As Integer, defaultDestination As String, loopCondition As Boolean, isChecked As Boolean)
        'Update the header
        _currentKeyId = keyId
        _currentDefaultDestination = defaultDestination
        _isLoop = loopCondition

        If keyGroups.ContainsKey(_currentKeyId) Then
            Dim keyEditor = TryCast(keyGroups(_currentKeyId).Items.OfType(Of LayoutControlItem).FirstOrDefault()?.Control, SettingSingleKey)
            If keyEditor IsNot Nothing Then _currentName = keyEditor.GeneralSettingInput.InputName
            currentText = keyGroups(_currentKeyId).Text
            Dim currentKeyText As String = currentText.Split("-")(0).Trim()

            'Modify currentKeyText to include "Key " if it starts with it
            If currentText.StartsWith("Key ") Then
                currentKeyText = "Key " & (_currentKeyId + 1).ToString
            Else
                currentKeyText = currentText.Split("-")(0).Trim()
            End If

            If Not String.IsNullOrEmpty(_currentDefaultDestination) OrElse Not String.IsNullOrEmpty(_currentName) Then
                currentKeyText &= " - "
                If Not String.IsNullOrEmpty(_currentDefaultDestination) AndAlso Not currentKeyText.StartsWith("Dialer ") Then
                    currentKeyText &= _currentDefaultDestination
                End If

                If Not String.IsNullOrEmpty(_currentName) Then
                    If Not String.IsNullOrEmpty(_currentDefaultDestination) AndAlso Not currentKeyText.StartsWith("Dialer ") Then
                        currentKeyText &= " - " & _currentName
                    Else
                        currentKeyText &= _currentName
                    End If
                End If
            End If
            'Get key type  from SettingSingleKey object

            Dim controlItem As LayoutControlItem = keyGroups(_currentKeyId).Items.OfType(Of LayoutControlItem).FirstOrDefault()

            If controlItem IsNot Nothing AndAlso TypeOf controlItem.Control Is SettingSingleKey Then
                Dim settingsKey As SettingSingleKey = DirectCast(controlItem.Control, SettingSingleKey)
                _keyType = settingsKey.find_key_type(meKBD.type, _isLoop).ToString
            Else

                _keyType = meKBD.keys(_currentKeyId).get_key_type().ToString
            End If
            'Append the key type to the current text
            currentKeyText &= " - " & _keyType
            keyGroups(_currentKeyId).CaptionImageOptions.Location = DevExpress.Utils.GroupElementLocation.AfterText
            'Retrieve the checked state of the CheckButton
            If _alarmChecked.ContainsKey(_currentKeyId) AndAlso _alarmChecked(_currentKeyId) Then
                ' The CheckButton is checked, set the icon to indicate that the alarm is enabled
                keyGroups(_currentKeyId).CaptionImageOptions.SvgImage = My.Resources.GlobalResources.notifications_on
            Else
                ' The CheckButton is not checked, set the icon to indicate that the alarm is disabled
                keyGroups(_currentKeyId).CaptionImageOptions.SvgImage = My.Resources.GlobalResources.notifications_off
            End If

            keyGroups(_currentKeyId).Text = currentKeyText 'Update the text of the group
        End If


    End Sub

    ''' <summary>
    ''' Rebuilds the current state on a new tKBD from CopyKBD, then overlays keys from every key
    ''' editor, name, notes, id, mic check, music and equalizer. It then compares the result with
    ''' OriginalKBD through KBDComparer.AreEqual. Each read walks every key editor and calls getPACK
    ''' on it.
    ''' </summary>
    Public ReadOnly Property HasUnsavedChanges As Boolean Implements IUnsavedChanges.HasUnsavedChanges
        Get
            Dim currentKBD As Keyboards.Keyboard
            currentKBD = CopyKBD(Me.meKBD)

            For Each group As Object In LayoutControlGroupKey.Items

                If TypeOf group Is LayoutControlGroup Then
                    Dim groupKey As LayoutControlGroup = DirectCast(group, LayoutControlGroup)

                    For Each item As Object In groupKey.Items
                        If TypeOf item Is LayoutControlItem Then
                            Dim controlItem As LayoutControlItem = DirectCast(item, LayoutControlItem)

                            If controlItem.Control.GetType() Is GetType(SettingSingleKey) Then
                                Dim keyControl As SettingSingleKey = DirectCast(controlItem.Control, SettingSingleKey)

                                keyControl.getPACK(currentKBD.type)
                                currentKBD.set_key(keyControl.KeyId, keyControl.returnKEY())

                            End If
                        End If
                    Next
                End If

            Next
            currentKBD.name = Me.KeyboardGeneralSettingsControl.KeyboardName
            ' Empty or Nothing editor notes fall back to meKBD.note, so clearing the notes field
            ' alone does not count as a change here.
            If Me.KeyboardGeneralSettingsControl.Notes IsNot Nothing AndAlso Me.KeyboardGeneralSettingsControl.Notes <> "" Then
                currentKBD.Notes = Me.KeyboardGeneralSettingsControl.Notes
            Else
                currentKBD.Notes = meKBD.get_note()
            End If

            currentKBD.set_id(Me.KeyboardGeneralSettingsControl.Id)
            currentKBD.checkMIC = Me.KeyboardGeneralSettingsControl.CheckMic
            currentKBD.checkMusic = Me.toggleMusic.EditValue

            currentKBD.UpdateEqualizerValues(Me.EQ_VOL_PAN.Volume, Me.EQ_VOL_PAN.Bass, Me.EQ_VOL_PAN.Mid, Me.EQ_VOL_PAN.Treble)

            ' Return True if the current state is different from the original state
            Return Not KBDComparer.AreEqual(currentKBD, OriginalKBD)
        End Get
    End Property
End Class
