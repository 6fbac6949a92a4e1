Imports DevExpress.Utils.Helpers
Imports DevExpress.XtraEditors.ButtonsPanelControl
Imports DevExpress.XtraLayout.Customization
Imports DevExpress.XtraLayout.Resizing
Imports DevExpress.XtraLayout.Utils
Imports TORVEREX
Imports TORVEREX.Types
''' <summary>
''' Holds one input's configuration record in meGPI and keeps it in step with the child editors.
''' Setup pushes the record into the general settings, priority, audio, equalizer, trigger and
''' contact controls. checkPACK, getPack and Validate read those controls back into meGPI.exPack.
''' The check button in the Root group header is the enable switch: it sets meGPI.ENABLE, expands or
''' collapses the group, rebuilds the caption and raises NofityEnableChanged with the zero-based
''' input index.
''' </summary>
Public Class SettingSingleInput

#Region "vars"
    ''' <summary>
    ''' The record handed in by Setup and handed back by getGPI and setGPI. Every read-back method
    ''' writes into its exPack, and the header toggle writes its ENABLE field.
    ''' </summary>
    Private meGPI As Types.gpiconf
    Private abilita_miu As Boolean
    Private loop_configuration As Boolean
    Private IdManualMsg As Integer
    ''' <summary>
    ''' Plant number taken from the text before the first ':' of the parent oid in Setup. Plant 1 is
    ''' the only plant where IsLoop can return True and where the Ethernet row is shown.
    ''' </summary>
    Public _plantId As Integer
    ''' <summary>
    ''' Zero-based input index sent with NotifyExpanded and NofityEnableChanged. It stays -1 until
    ''' Setup runs.
    ''' </summary>
    Private _numberInput As Integer
    ''' <summary>
    ''' Caption as it was the first time the input was enabled or its values changed. The caption
    ''' handlers keep only the part before its first '-', so repeated edits rebuild "INPUT n - name
    ''' - destination" from that base instead of appending again.
    ''' </summary>
    Private originalText As String
    Public Property LinkedAudioControl As SelectMessageAudio
    ''' <summary>
    ''' Set by ResetInput. Validate then calls ContactOutput.SaveState once and clears the flag, so
    ''' contacts cleared by a reset are stored on the next validation.
    ''' </summary>
    Private outputChanged As Boolean = False
#End Region

#Region "INIT Control"
    ''' <summary>
    ''' Wires the child controls' events to this panel's handlers. The handlers keep the caption,
    ''' the enabled state of the audio fields and the Ethernet toggle consistent with the
    ''' destination and message choices.
    ''' </summary>
    Public Sub New()
        ' Inizializza il componente
        InitializeComponent()
        ' -1 marks an input that Setup has not configured yet.
        _numberInput = -1

        '-----------------------------------------------------------------
        ' Collega gli eventi
        '-----------------------------------------------------------------
        AddHandler meGeneralSettingInput.NofityDestinationChanged, AddressOf OnNofityDestinationChanged
        AddHandler meGeneralSettingInput.ValuesChanged, AddressOf OnGeneralSettingsValuesChanged
        AddHandler meGeneralSettingInput.ToggleCheckedChanged, AddressOf OnToggleCheckedChanged
        AddHandler meSelectMessageAudio.AudioTypeChanged, AddressOf OnAudioTypeChanged
        ' Forwards each audio selection change to the general settings control, which receives no
        ' arguments.
        AddHandler meSelectMessageAudio.AudioSelectionChanged, Sub(sender, e) meGeneralSettingInput.OnAudioChanged()
        AddHandler meGeneralSettingInput.LoopDestinationChanged, AddressOf OnLoopDestinationChanged
    End Sub

    ''' <summary>
    ''' Loads the trigger list, takes the plant number before the first ':' of parentOid ("2:..."
    ''' gives 2) and binds cfgG to the panel. It then fills every child control from the record and
    ''' sets the header toggle from ENABLE. Any exception, such as a non-numeric plant part, ends
    ''' Setup quietly and leaves the remaining steps undone.
    ''' </summary>
    Public Sub Setup(ByVal parentOid As String, ByVal cfgG As Types.gpiconf, ByVal number As Integer, ByVal loop_c As Boolean, ByVal abilita As Boolean, Optional ByVal IdManual As Integer = 0, Optional IsMiu As Boolean = False)
        Try
            '--------------------------------------------------
            ' Carico gli item del trigger
            '--------------------------------------------------
            meModeAndTrigger.LoadTriggerItems(IsMiu)

            '--------------------------------------------------
            'Setup plant
            '--------------------------------------------------
            _plantId = CInt(parentOid.Split(":")(0))

            '--------------------------------------------------
            'Setup input object
            '--------------------------------------------------
            Root.Text = "INPUT " & number.ToString
            meGPI = cfgG
            ' number is one-based and the stored index is zero-based: number 3 gives the caption
            ' "INPUT 3" and index 2 in raised events.
            _numberInput = number - 1
            ' A record without a payload gets a fresh GPI payload here, so the audio and contact
            ' setup below has something to read.
            If meGPI.exPack.payload Is Nothing Then meGPI.exPack.init_pack(header.PackType.GPI, False, False, False, Nothing)
            meSelectMessageAudio.SetupInput(meGPI.exPack.payload, IdManual, _plantId)
            ' Contact address and mask are passed as strings. The null-conditional on miu_addr
            ' passes Nothing when the payload is missing.
            Me.ContactOutput.Setup(parentOid, meGPI.exPack.payload?.miu_addr?.ToString(), meGPI.exPack.payload?.miu_mask.ToString())
            abilita_miu = abilita
            IdManualMsg = IdManual
            loop_configuration = loop_c

            ' Mode and trigger are copied into the model after LoadTriggerItems has run. Validate
            ' copies them back into meGPI.
            meModeAndTrigger.Model.Mode = CInt(meGPI.MODE)
            meModeAndTrigger.Model.Trigger = CInt(meGPI.TRIGGER)

            configure_soundpack()

            '--------------------------------------------------
            'Inverto il comportamento di expand
            '--------------------------------------------------
            If meGPI.ENABLE = header.GPIEN.OFF Then
                ' A disabled input starts collapsed with its expand button hidden, so the header
                ' toggle is the only way to open it.
                Root.Expanded = False
                Root.ExpandButtonVisible = False
            End If
            ' The header toggle shows ENABLE. Image 0 is the grey off icon and image 1 the green
            ' on icon, in the order of the designer's image collection.
            Root.CustomHeaderButtons(0).Properties.Checked = If(meGPI.ENABLE = header.GPIEN.ON, True, False)
            Root.CustomHeaderButtons(0).Properties.ImageOptions.SvgImage = If(meGPI.ENABLE = header.GPIEN.OFF, laySvgImages(0), laySvgImages(1))
            meGeneralSettingInput.LinkedAudioSelector = meSelectMessageAudio
            ' The Ethernet row is visible only for plant 1, the same plant for which IsLoop can
            ' report a loop destination.
            meSelectMessageAudio.layEthernet.Visibility = If(_plantId = 1, DevExpress.XtraLayout.Utils.LayoutVisibility.Always, DevExpress.XtraLayout.Utils.LayoutVisibility.Never)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' For the two internal message types, repeat is forced to its first entry and both repeat and
    ''' duration are locked. Any other audio type unlocks them again without changing their values.
    ''' </summary>
    Private Sub OnAudioTypeChanged(sender As Object, e As String)
        If (e = TranslationExtensions.Localize("Messaggio interno 1")) OrElse (e = TranslationExtensions.Localize("Messaggio interno 2")) Then
            meGeneralSettingInput.cmbRepeat.SelectedIndex = 0
            meGeneralSettingInput.cmbDuration.Enabled = False
            meGeneralSettingInput.cmbRepeat.Enabled = False

        Else
            meGeneralSettingInput.cmbDuration.Enabled = True
            meGeneralSettingInput.cmbRepeat.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Forwards to the Root group, so collapsing from outside behaves like the group's own expand
    ''' button.
    ''' </summary>
    Friend Property Expanded As Boolean
        Get
            Return Root.Expanded
        End Get
        Set(value As Boolean)
            Root.Expanded = value
        End Set
    End Property

#End Region

#Region "Basic Functions"
    ''' <summary>
    ''' A disabled input returns its record only after init_gpi has reinitialized it, so edits made
    ''' while it was off are not handed back. An enabled input returns the record as the read-back
    ''' methods left it.
    ''' </summary>
    Public Function getGPI() As Types.gpiconf
        If meGPI.ENABLE = header.GPIEN.OFF then 
            meGPI.init_gpi(header.PackType.GPI, False)
            Return meGPI 
        Else
            Return meGPI
        End If

    End Function

    ''' <summary>
    ''' Reinitializes the record whatever its ENABLE state. Validate calls this when a configuration
    ''' fails.
    ''' </summary>
    Public Function setGPI() As Types.gpiconf
        meGPI.init_gpi(header.PackType.GPI, False)
        Return meGPI
    End Function

    ''' <summary>
    ''' Loads the four equalizer values of a sound pack into the equalizer control. get_sound_pack
    ''' reads them back through getEQ.
    ''' </summary>
    Public Sub edit_volume_equalizer(ByVal sndpack As exec_pack.soundPak)
        EqualizerComboBox.Setup(sndpack.Volume, sndpack.bass, sndpack.mid, sndpack.treb, "Equalizer", 15)
    End Sub

    ''' <summary>
    ''' Loads the record's stored destination into the default destination editor for this panel's
    ''' plant.
    ''' </summary>
    Public Sub edit_destination_list()
        meGeneralSettingInput.SetDefaultDestination(meGPI.exPack.destination, _plantId, header.KeyType.None)
    End Sub

    ''' <summary>
    ''' Maps a stored play mode to the repeat selector and a duration to the duration selector.
    ''' Duration defaults to 0 when omitted.
    ''' </summary>
    Public Sub edit_playmode(ByVal playmode As Integer, Optional ByVal duration As Integer = 0)
        meGeneralSettingInput.RepeatValue = playmode
        meGeneralSettingInput.DurationValue = duration
    End Sub

    Friend Function IsEnabled() As Boolean
        Return If(meGPI.ENABLE = header.GPIEN.ON, True, False)
    End Function

    ''' <summary>
    ''' Flushes pending contact output state, then runs checkPACK, which writes the UI into exPack
    ''' and colours the message titles. A disabled input returns False here even though checkPACK
    ''' reported True for it. An enabled input passes only if the first message has text or is one
    ''' of the two loop message types and checkPACK returned True. Otherwise an alert is shown and
    ''' the record, the controls and the times are all reset.
    ''' </summary>
    Public Function Validate() As Boolean
        If outputChanged Then
            ContactOutput.SaveState()
            outputChanged = False
        End If
        Dim result = checkPACK(False)
        If meGPI.ENABLE = header.GPIEN.OFF Then Return False

        '--------------------------------------------------
        ' Applico le modifiche fatte a livello di UI derivate
        ' dall'utilizzo dei controlli figli
        '--------------------------------------------------
        meGPI.MODE = meModeAndTrigger.Model.Mode
        meGPI.TRIGGER = meModeAndTrigger.Model.Trigger

        '--------------------------------------------------
        ' L'input può essere convalidato se il messaggio è stato definito
        ' Almeno il primo messaggio durante l'inserimento di una configurazione
        '--------------------------------------------------
        If (meGPI.exPack.payload.seq(0).info <> "" Or meGPI.exPack.payload.seq(0).type = header.AudioType.Mex1Loop Or meGPI.exPack.payload.seq(0).type = header.AudioType.Mex2Loop) Then
            ' Not binds more loosely than '=', so this reads Not (result = False) and is True
            ' exactly when checkPACK returned True.
            If Not (result) = Nothing Then
                totPEID += 1
                Return True
            Else
                AlertHelper.Show("Error", TranslationExtensions.Localize(" Configuration with errors!!!"), True, False)
                setGPI()
                ResetInput()
                setAUDIO0PAN()
            End If
        Else
            AlertHelper.Show("Error", TranslationExtensions.Localize(" Configuration with errors!!!"), True, False)
            setGPI()
            ResetInput()
            setAUDIO0PAN()
        End If

        Return False
    End Function

    Public Function get_radio_priority() As Integer
        Return mePriority.Value
    End Function

    ''' <summary>
    ''' A stored priority of 0 or less leaves the priority control at its current value. The
    ''' designer default is 1.
    ''' </summary>
    Public Sub edit_priority_radio()
        If meGPI.exPack.priority > 0 Then
            mePriority.Value = meGPI.exPack.priority
        End If

    End Sub

    ''' <summary>
    ''' Runs the full read-back and check for its side effects on exPack and the message titles, and
    ''' alerts when it fails.
    ''' </summary>
    Public Sub save_state()
        If checkPACK(False) = Nothing Then
            AlertHelper.Show("Error", TranslationExtensions.Localize(" Configuration with errors!!!"), True, False)
        End If
    End Sub

    ''' <summary>
    ''' Reverse of save_state: loads the stored pack of meGPI into the child editors. Ethernet is set
    ''' before the destination, so the loop rules raised by the destination have the last word.
    ''' </summary>
    Private Sub configure_soundpack()
        Dim snd As exec_pack.soundPak = meGPI.exPack.payload
        meGeneralSettingInput.InputName = meGPI.exPack.name
        meGeneralSettingInput.Alarm = meGPI.exPack.isALARM
        meSelectMessageAudio.Ethernet = meGPI.exPack.isEthernet
        edit_destination_list()
        edit_priority_radio()
        edit_volume_equalizer(snd)
        edit_playmode(snd.playmode)
    End Sub

    ''' <summary>
    ''' Starts from the sound pack built by the audio selector, then overwrites the equalizer
    ''' values, the contact address and mask, and the play mode with the current values of the other
    ''' child controls.
    ''' </summary>
    Public Function get_sound_pack() As exec_pack.soundPak
        Dim snd As exec_pack.soundPak = meSelectMessageAudio.SoundPak()
        Dim eq = EqualizerComboBox.getEQ()
        snd.Volume = eq.vol
        snd.bass = eq.bass
        snd.mid = eq.mid
        snd.treb = eq.treb
        snd.miu_addr = ContactOutput.Address
        snd.miu_mask = ContactOutput.Mask
        snd.playmode = meGeneralSettingInput.RepeatValue
        Return snd
    End Function

    ''' <summary>
    ''' Only clears the timing selections in the general settings.
    ''' </summary>
    Public Function setAUDIO0PAN() As header.AudioType
        meGeneralSettingInput.ResetTimes()
    End Function

    ''' <summary>
    ''' Asks for confirmation first; any answer other than Yes leaves the record untouched.
    ''' </summary>
    Private Sub DEL_BUT_Click(sender As Object, e As EventArgs)
        If FlyoutMessageHelper.Show(TranslationExtensions.Localize("Delete packet"), TranslationExtensions.Localize("Do you really want to remove current packet?"), FlyoutMessageHelper.FlyoutMessageType.Question) = DialogResult.Yes Then
            deleteME()
        Else
            Return
        End If
    End Sub

    ''' <summary>
    ''' Clears the packet to an empty AUTO packet with priority 5 and no payload. Setup rebuilds a
    ''' payload when it next receives this record.
    ''' </summary>
    Public Sub deleteME()
        meGPI.exPack.destination = ""
        meGPI.exPack.name = ""
        meGPI.exPack.payload = Nothing
        meGPI.exPack.priority = 5
        meGPI.exPack.type = header.PackType.AUTO
    End Sub

    ''' <summary>
    ''' Writes the UI into exPack with no validation. Unlike checkPACK, an empty destination keeps
    ''' the previously stored one. The loop remapping below turns Mex1 or Mex2 into Mex1Loop or
    ''' Mex2Loop, and Viva_Voce into ViVa_voceLoop, for the first message when the destination is a
    ''' loop.
    ''' </summary>
    Public Function getPack()
        meGPI.exPack.payload = get_sound_pack()
        meGPI.exPack.priority = mePriority.Value
        meGPI.exPack.isALARM = meGeneralSettingInput.Alarm
        meGPI.exPack.isEthernet = meSelectMessageAudio.Ethernet
        meGPI.exPack.name = meGeneralSettingInput.InputName
        If meGeneralSettingInput.DefaultDestination <> "" Then
            meGPI.exPack.destination = meGeneralSettingInput.DefaultDestination.Split("-")(0).Replace(" ", "")
        End If
        '--------------------------------------------------
        ' Controlla se la destinazione è di tipo loop e corregge
        ' la corrispondenza con la sorgente audio
        '--------------------------------------------------    
        If IsLoop(meGeneralSettingInput.DefaultDestination, _plantId) Then
            If meGPI.exPack.payload.seq(0).type = header.AudioType.Mex1 OrElse meGPI.exPack.payload.seq(0).type = header.AudioType.Mex2 Then
                Dim audio As exec_pack.audioInfo = meGPI.exPack.payload.seq(0)
                If audio.type = header.AudioType.Mex1 Then
                    audio.type = header.AudioType.Mex1Loop
                Else
                    audio.type = header.AudioType.Mex2Loop
                End If
                meGPI.exPack.payload.seq(0) = audio
            End If
        End If

        '--------------------------------------------------
        ' Isolamento audio in diffusione in tracce separate.
        ' Si applica a Messaggio Analogico seq(0) e alla vivavoce
        '--------------------------------------------------
        If IsLoop(meGeneralSettingInput.DefaultDestination, _plantId) AndAlso (meGPI.exPack.payload.seq(0).type = header.AudioType.Viva_Voce) Then
            Dim audio As exec_pack.audioInfo = meGPI.exPack.payload.seq(0)
            If (audio.type = header.AudioType.Viva_Voce) Then audio.type = header.AudioType.ViVa_voceLoop
            meGPI.exPack.payload.seq(0) = audio
        End If
    End Function

    ''' <summary>
    ''' Only plant 1 has loop destinations. The test uses the text before the first ':'. "GL2:A"
    ''' counts as a loop, and so does "3:Z1" because it starts with a digit other than '1'. "12:Z1"
    ''' does not, because it starts with '1', and neither does "G1". An empty or null destination is
    ''' never a loop.
    ''' </summary>
    Private Function IsLoop(destination As String, plantId As Integer) As Boolean
        If Not String.IsNullOrEmpty(destination) Then
            Dim onlyDestination As String = destination.Split(":")(0).Trim()


            If onlyDestination.StartsWith("GL", StringComparison.OrdinalIgnoreCase) AndAlso plantId = 1 Then
                Return True
            ElseIf onlyDestination.Length > 0 AndAlso Char.IsDigit(onlyDestination(0)) AndAlso Not onlyDestination.StartsWith("1") AndAlso plantId = 1 Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' A disabled input passes at once and exPack is left untouched. Otherwise the sound pack,
    ''' priority, alarm, Ethernet and name are written first. An empty destination then returns
    ''' False with those fields already stored. A destination such as "3:Z1 - Hall" is stored as
    ''' "3:Z1": the text before the first '-' with spaces removed.
    ''' </summary>
    Public Function checkPACK(Optional ByVal onlycheck As Boolean = False) As Boolean
        If meGPI.ENABLE = header.GPIEN.OFF Then Return True

        Dim res As Boolean = True
        meGPI.exPack.payload = get_sound_pack()
        meGPI.exPack.priority = mePriority.Value
        meGPI.exPack.isALARM = meGeneralSettingInput.Alarm
        meGPI.exPack.isEthernet = meSelectMessageAudio.Ethernet
        meGPI.exPack.name = meGeneralSettingInput.InputName
        If meGeneralSettingInput.DefaultDestination = "" Then Return False

        meGPI.exPack.destination = meGeneralSettingInput.DefaultDestination.Split("-")(0).Replace(" ", "")

        '--------------------------------------------------
        ' Controlla se la destinazione è di tipo loop e corregge
        ' la corrispondenza con la sorgente audio
        '--------------------------------------------------
        If IsLoop(meGeneralSettingInput.DefaultDestination, _plantId) Then
            ' On a loop destination the first message is switched to its loop variant. The audio
            ' entry is copied out, changed and stored back so the payload's sequence holds the new
            ' type.
            If meGPI.exPack.payload.seq(0).type = header.AudioType.Mex1 OrElse meGPI.exPack.payload.seq(0).type = header.AudioType.Mex2 Then
                Dim audio As exec_pack.audioInfo = meGPI.exPack.payload.seq(0)
                If audio.type = header.AudioType.Mex1 Then
                    audio.type = header.AudioType.Mex1Loop
                Else
                    audio.type = header.AudioType.Mex2Loop
                End If
                meGPI.exPack.payload.seq(0) = audio
            End If
        End If

        '--------------------------------------------------
        ' Isolamento audio in diffusione in tracce separate.
        ' Si applica a Messaggio Analogico seq(0) e alla vivavoce
        '--------------------------------------------------
        If IsLoop(meGeneralSettingInput.DefaultDestination, _plantId) AndAlso (meGPI.exPack.payload.seq(0).type = header.AudioType.Viva_Voce) Then
            Dim audio As exec_pack.audioInfo = meGPI.exPack.payload.seq(0)
            If (audio.type = header.AudioType.Viva_Voce) Then audio.type = header.AudioType.ViVa_voceLoop
            meGPI.exPack.payload.seq(0) = audio
        End If

        '--------------------------------------------------
        ' Controlla i parametri
        ' Nel caso Messaggio Analogico oppure Audio pan-euro sul primo messaggio audio
        ' Controlla se esiste un secodno o Terzo messaggio: se messaggio 2 è Live check 3 ed aggiunge colore
        '--------------------------------------------------
        If (meGPI.exPack.payload.seq(0).type = header.AudioType.Viva_Voce Or
                meGPI.exPack.payload.seq(0).type = header.AudioType.ViVa_voceLoop) And
                meGPI.exPack.payload.seq(0).info = "" Then
            meSelectMessageAudio.SetColorTitle(True, False, False)
            res = False
        Else
            meSelectMessageAudio.SetColorTitle(False, False, False)
            '--------------------------------------------------
            ' Controlla Messaggio 1
            '--------------------------------------------------
            If (meSelectMessageAudio.FirstMessage Is Nothing) Then
                meSelectMessageAudio.SetColorTitle(True, False, False)
                res = False
            Else
                '--------------------------------------------------
                ' Controllo Messaggio 2
                '--------------------------------------------------
                If (meGPI.exPack.payload.seq(1).type = header.AudioType.Viva_Voce And meGPI.exPack.payload.seq(1).info = "") Then
                    meSelectMessageAudio.SetColorTitle(False, True, False)
                    res = False
                Else
                    meSelectMessageAudio.SetColorTitle(False, True, False)
                    '--------------------------------------------------
                    ' Controllo Messaggio 3
                    '--------------------------------------------------
                    If (meGPI.exPack.payload.seq(2).type = header.AudioType.Viva_Voce And meGPI.exPack.payload.seq(2).info = "") Then
                        meSelectMessageAudio.SetColorTitle(False, False, True)
                        res = False
                    Else
                        meSelectMessageAudio.SetColorTitle(False, False, False)
                    End If
                End If
            End If

        End If

        Return res
    End Function

    ''' <summary>
    ''' Does the same read-back, loop remapping and message checks as checkPACK and returns the same
    ''' result.
    ''' </summary>
    Public Function getPack(Optional ByVal onlycheck As Boolean = False) As Boolean
        If meGPI.ENABLE = header.GPIEN.OFF Then Return True

        Dim res As Boolean = True
        meGPI.exPack.payload = get_sound_pack()
        meGPI.exPack.priority = mePriority.Value
        meGPI.exPack.isALARM = meGeneralSettingInput.Alarm
        meGPI.exPack.isEthernet = meSelectMessageAudio.Ethernet
        meGPI.exPack.name = meGeneralSettingInput.InputName
        Dim is_strict = ProjMan.get_project_info().strictEN54
        If meGeneralSettingInput.DefaultDestination = "" Then Return False

        meGPI.exPack.destination = meGeneralSettingInput.DefaultDestination.Split("-")(0).Replace(" ", "")

        If IsLoop(meGeneralSettingInput.DefaultDestination, _plantId) Then
            If meGPI.exPack.payload.seq(0).type = header.AudioType.Mex1 OrElse meGPI.exPack.payload.seq(0).type = header.AudioType.Mex2 Then
                Dim audio As exec_pack.audioInfo = meGPI.exPack.payload.seq(0)
                If audio.type = header.AudioType.Mex1 Then
                    audio.type = header.AudioType.Mex1Loop
                Else
                    audio.type = header.AudioType.Mex2Loop
                End If
                meGPI.exPack.payload.seq(0) = audio
            End If
        End If

        '--------------------------------------------------
        ' Isolamento audio in diffusione in tracce separate.
        ' Si applica a Messaggio Analogico seq(0) e alla vivavoce
        '--------------------------------------------------
        If IsLoop(meGeneralSettingInput.DefaultDestination, _plantId) AndAlso (meGPI.exPack.payload.seq(0).type = header.AudioType.Viva_Voce) Then
            Dim audio As exec_pack.audioInfo = meGPI.exPack.payload.seq(0)
            If (audio.type = header.AudioType.Viva_Voce) Then audio.type = header.AudioType.ViVa_voceLoop
            meGPI.exPack.payload.seq(0) = audio
        End If

        '--------------------------------------------------
        ' Controlla i parametri
        ' Nel caso Messaggio Analogico oppure Audio pan-euro sul primo messaggio audio
        ' Controlla se esiste un secodno o Terzo messaggio: se messaggio 2 è Live check 3 ed aggiunge colore
        '--------------------------------------------------
        If (meGPI.exPack.payload.seq(0).type = header.AudioType.Viva_Voce Or
                meGPI.exPack.payload.seq(0).type = header.AudioType.ViVa_voceLoop) And
                meGPI.exPack.payload.seq(0).info = "" Then
            meSelectMessageAudio.SetColorTitle(True, False, False)
            res = False
        Else
            meSelectMessageAudio.SetColorTitle(False, False, False)

            '--------------------------------------------------
            ' Controlla Messaggio 1
            '--------------------------------------------------
            If (meSelectMessageAudio.FirstMessage Is Nothing) Then
                meSelectMessageAudio.SetColorTitle(True, False, False)
                res = False
            Else
                '--------------------------------------------------
                '16691: Change in the procedure Audio Injection
                'The lack of second alert is not a error, because this message allows the system first speaking audio message 
                'is followed by a service message.
                '--------------------------------------------------

                '--------------------------------------------------
                ' Controllo Messaggio 2
                '--------------------------------------------------
                If (meGPI.exPack.payload.seq(1).type = header.AudioType.Viva_Voce And meGPI.exPack.payload.seq(1).info = "") Then
                    meSelectMessageAudio.SetColorTitle(False, True, False)
                    res = False
                Else
                    meSelectMessageAudio.SetColorTitle(False, True, False)
                    '--------------------------------------------------
                    ' Controllo Messaggio 3
                    '--------------------------------------------------
                    If (meGPI.exPack.payload.seq(2).type = header.AudioType.Viva_Voce And meGPI.exPack.payload.seq(2).info = "") Then
                        meSelectMessageAudio.SetColorTitle(False, False, True)
                        res = False
                    Else
                        meSelectMessageAudio.SetColorTitle(False, False, False)
                    End If

                End If

            End If

        End If

        Return res
    End Function

    Public Function checkMSG(ByVal dest As String, ByVal type As header.AudioType, ByVal info As Integer) As Boolean

        Return True

    End Function

#End Region

#Region "Event"
    ''' <summary>
    ''' Reacts only to the first header button. It enables the input and expands the group. The
    ''' caption is extended with the name and the destination part when they are not already in it:
    ''' "INPUT 2" with name "Lobby" and destination "3:Z1 - Hall" becomes "INPUT 2 - Lobby - Hall".
    ''' The alarm icon is refreshed and listeners are told the input with this index is now enabled.
    ''' </summary>
    Private Sub Root_CustomButtonChecked(sender As Object, e As DevExpress.XtraBars.Docking2010.BaseButtonEventArgs) Handles Root.CustomButtonChecked
        If e.Button.Properties.VisibleIndex = 0 Then

            Root.Expanded = True
            Root.ExpandButtonVisible = True
            e.Button.Properties.ImageOptions.SvgImage = laySvgImages(1)

            meGPI.ENABLE = header.GPIEN.ON
            If String.IsNullOrEmpty(originalText) Then
                originalText = Root.Text
            End If
            Dim actualText As String = Root.Text
            Dim updatedText As String = Root.Text
            Dim name As String = meGeneralSettingInput.txtName.Text
            Dim defaultDestination As String = GetDestinationText(meGeneralSettingInput.cmbDefaultDestination.Text)
            If Not String.IsNullOrEmpty(name) Then
                ' Aggiungi il trattino solo se il testo attuale non termina già con il testo del campo `Messagge name`
                If Not actualText.Contains($" - {name}") Then
                    updatedText &= " - " & name
                End If
            End If
            If Not String.IsNullOrEmpty(defaultDestination) Then
                ' Aggiungi il trattino solo se il testo attuale non termina già con il testo del campo `Default destination`
                If updatedText.Contains(" - ") Then
                    If Not actualText.Contains($" - {defaultDestination}") Then
                        updatedText &= " - " & defaultDestination
                    End If
                Else
                    updatedText &= " - " & defaultDestination
                End If


            End If

            If meGeneralSettingInput.ckAlarmMessage.Checked Then
                Root.CaptionImageOptions.SvgImage = My.Resources.GlobalResources.notifications_on
            Else
                Root.CaptionImageOptions.SvgImage = My.Resources.GlobalResources.notifications_off
            End If
            If actualText <> updatedText Then
                Root.Text = updatedText
            End If

            RaiseEvent NofityEnableChanged(True, _numberInput)


        End If





    End Sub


    ''' <summary>
    ''' Returns every child editor to its default. The second message is left selectable and the
    ''' third locked, Ethernet is switched off and locked, and mode and trigger go to 0. The
    ''' equalizer returns to the default volume with flat bands, and the contacts are cleared. The
    ''' meGPI record itself is not changed here.
    ''' </summary>
    Public Sub ResetInput()
        meGeneralSettingInput.cmbDefaultDestination.EditValue = ""
        meGeneralSettingInput.cmbRepeat.SelectedIndex = 1
        meGeneralSettingInput.cmbDuration.SelectedIndex = 0
        meGeneralSettingInput.txtName.EditValue = "SOUND_PACK"
        meGeneralSettingInput.ckAlarmMessage.Checked = False
        mePriority.Value = header.PRIORITY_DEFAULT
        meSelectMessageAudio.luFirstMessage.EditValue = Nothing
        meSelectMessageAudio.luSecondMessage.ItemIndex = -1
        meSelectMessageAudio.luSecondMessage.Enabled = True
        meSelectMessageAudio.luThreeMessage.Enabled = False
        meSelectMessageAudio.luThreeMessage.ItemIndex = -1
        meSelectMessageAudio.SetEthernetToggleValue(False)
        meSelectMessageAudio.EnableEthernetToggle(False)
        meModeAndTrigger.Model.Mode = 0
        meModeAndTrigger.Model.Trigger = 0
        EqualizerComboBox.VolumeComboBox.VolumeComboBoxEdit.EditValue = header.VOLUME_DEFAULT
        EqualizerComboBox.tbBass.EditValue = 0
        EqualizerComboBox.tbMid.EditValue = 0
        EqualizerComboBox.tbTreble.EditValue = 0

        ' Only checked contacts are unchecked and re-enabled; contacts that are already unchecked
        ' keep their enabled state.
        For i As Integer = 0 To ContactOutput.ccbOutputContact.Properties.Items.Count - 1
            Dim item As DevExpress.XtraEditors.Controls.CheckedListBoxItem = ContactOutput.ccbOutputContact.Properties.Items(i)
            If item.CheckState = CheckState.Checked Then
                item.CheckState = CheckState.Unchecked
                item.Enabled = True

            End If
        Next
        ContactOutput.ccbOutputContact_Uncheck()
        ' Makes the next Validate call save the cleared contact state.
        outputChanged = True
    End Sub

    ''' <summary>
    ''' Disables the input before resetting its editors. If the reset raises ValuesChanged, the
    ''' caption handler does nothing because ENABLE is already OFF. The caption then goes back to
    ''' the base text before the first '-': "INPUT 2 - Lobby" becomes "INPUT 2".
    ''' </summary>
    Private Sub Root_CustomButtonUnChecked(sender As Object, e As DevExpress.XtraBars.Docking2010.BaseButtonEventArgs) Handles Root.CustomButtonUnchecked
        If e.Button.Properties.VisibleIndex = 0 Then
            Root.Expanded = False
            Root.ExpandButtonVisible = False
            e.Button.Properties.ImageOptions.SvgImage = laySvgImages(0)
            meGPI.ENABLE = header.GPIEN.OFF
            ResetInput()
            Root.CaptionImageOptions.SvgImage = Nothing
            If Not String.IsNullOrEmpty(originalText) Then
                Root.Text = originalText.Split("-")(0).Trim()
            End If
            RaiseEvent NofityEnableChanged(False, _numberInput)
        End If
    End Sub


    ''' <summary>
    ''' Tells the owner which input was expanded. The notification is wrapped in Suspend and
    ''' ResumeLayout so layout changes made by listeners are applied together.
    ''' </summary>
    Private Sub Root_Shown(sender As Object, e As EventArgs) Handles Root.Shown

        SuspendLayout()
        Console.WriteLine("Root_Shown _numberInput " & _numberInput.ToString())
        RaiseEvent NotifyExpanded(_numberInput)

        ResumeLayout()
    End Sub

    Private Sub Root_Hidden(sender As Object, e As EventArgs) Handles Root.Hidden
    End Sub
#End Region

#Region "Metodi Helper"

    ''' <summary>
    ''' With " - " present, returns the trimmed text after the first " - ". "3:Z1 - Hall" gives
    ''' "Hall", and "3:Z1 - A-B" gives "A-B". Text without " - " is returned whole.
    ''' </summary>
    Function GetDestinationText(ByVal fullText As String) As String
        Dim destinationPart As String

        ' Verifica se contiene il trattino
        If fullText.Contains(" - ") Then
            ' Divide il testo in parti usando il trattino come delimitatore e prende solo la parte della destinazione
            destinationPart = fullText.Substring(fullText.IndexOf(" - ") + 3).Trim() ' Trim() rimuove eventuali spazi iniziali o finali
        Else
            ' Se il trattino non è presente, utilizza l'intero testo
            destinationPart = fullText
        End If

        ' Ritorna solo la parte della destinazione
        Return destinationPart
    End Function

    ''' <summary>
    ''' Rebuilds the caption from the base text only while the input is enabled. The name "Lobby"
    ''' with destination "3:Z1 - Hall" gives "INPUT 2 - Lobby - Hall". An empty name gives "INPUT 2
    ''' - Hall", and two empty fields leave just "INPUT 2".
    ''' </summary>
    Private Sub OnGeneralSettingsValuesChanged(name As String, defaultDestination As String, loopCondition As Boolean)


        If meGPI.ENABLE = header.GPIEN.ON Then
            If String.IsNullOrEmpty(originalText) Then
                originalText = Root.Text
            End If
            Dim updatedText As String = originalText.Split("-")(0).Trim()
            If Not String.IsNullOrEmpty(name) OrElse Not String.IsNullOrEmpty(defaultDestination) Then

                ' Aggiunge ` - ` solo se almeno un campo non è vuoto
                updatedText &= " - "
                If Not String.IsNullOrEmpty(name) Then updatedText &= name
                If Not String.IsNullOrEmpty(defaultDestination) Then
                    If Not String.IsNullOrEmpty(name) Then

                        updatedText &= " - " & GetDestinationText(defaultDestination)
                    Else
                        updatedText &= GetDestinationText(defaultDestination)
                    End If
                End If

            End If

            Root.Text = updatedText

        End If

    End Sub

    ''' <summary>
    ''' Switches the caption icon to match the alarm toggle.
    ''' </summary>
    Private Sub OnToggleCheckedChanged(isChecked As Boolean)
        If isChecked Then

            Root.CaptionImageOptions.SvgImage = My.Resources.GlobalResources.notifications_on
        Else
            Root.CaptionImageOptions.SvgImage = My.Resources.GlobalResources.notifications_off
        End If
    End Sub

    ''' <summary>
    ''' Looks up the plant by the number before the first ':'. "3:Z1" looks up plant 3. Blank or
    ''' non-numeric text gives Nothing.
    ''' </summary>
    Private Function GetPlantForDestination(ByVal dest As String) As plant.tPLANT
        If String.IsNullOrWhiteSpace(dest) Then Return Nothing

        Dim parts = dest.Split(":"c)
        If parts.Length = 0 Then Return Nothing

        Dim plantId As Integer
        If Integer.TryParse(parts(0).Trim(), plantId) Then
            Return ProjMan.get_plant(plantId)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Passes the destination to the audio selector. For loop destinations it locks the second and
    ''' third messages and sets them to "No Used". For other destinations it re-enables only the
    ''' second message, and the third keeps whatever state it had. G destinations also pass through
    ''' ProcessGTypeDestination, and a first message without an audio name is cleared.
    ''' </summary>
    Private Sub OnNofityDestinationChanged(dest As String)

        meSelectMessageAudio.Destination = dest

        If (dest.StartsWith("G")) Then
            If (dest.StartsWith("GL") AndAlso IsLoop(dest, _plantId)) Then
                meSelectMessageAudio.luSecondMessage.Enabled = False
                meSelectMessageAudio.luThreeMessage.Enabled = False
                meSelectMessageAudio.luSecondMessage.EditValue = "No Used"
                meSelectMessageAudio.luThreeMessage.EditValue = "No Used"
            End If
            meSelectMessageAudio.ProcessGTypeDestination(False)
            If (meSelectMessageAudio.FirstMessage IsNot Nothing AndAlso String.IsNullOrEmpty(meSelectMessageAudio.FirstMessage.AudioName)) Then meSelectMessageAudio.luFirstMessage.EditValue = String.Empty
        End If

        If IsLoop(dest, _plantId) Then
            meSelectMessageAudio.luSecondMessage.Enabled = False
            meSelectMessageAudio.luThreeMessage.Enabled = False
            meSelectMessageAudio.luSecondMessage.EditValue = "No Used"
            meSelectMessageAudio.luThreeMessage.EditValue = "No Used"
        Else
            meSelectMessageAudio.luSecondMessage.Enabled = True
        End If

        '--------------------------------------------------
        'Verifico che il primo messaggio sia stato prelevato dal plant corretto
        '--------------------------------------------------
        Dim pd = GetPlantForDestination(dest)
        If pd.GetName IsNot Nothing Then

            ' Zone key is the text before the first space: "3:Z1 - Hall" gives "3:Z1".
            Dim qq = dest
            Dim idxDs As Integer = dest.IndexOf(" "c)
            If idxDs > 0 Then qq = dest.Substring(0, idxDs)


            '--------------------------------------------------
            'Verifico che i file audio esistano per la destinazione (problema multipla)
            '--------------------------------------------------
            Dim fileExist As Boolean = False
            ' An internal message is kept only if some audio file of the plant lists the zone key
            ' for that message slot. An SD message is always kept. Any other type, or no first
            ' message at all, leaves fileExist False and clears the first message.
            If meSelectMessageAudio.FirstMessage IsNot Nothing Then
                Select Case meSelectMessageAudio.FirstMessage.Type
                    Case TranslationExtensions.Localize("Internal message 1")
                        fileExist = pd.AudioRepo.Any(Function(file) file.ZonesMex1.ContainsKey(qq))
                    Case TranslationExtensions.Localize("Internal message 2")
                        fileExist = pd.AudioRepo.Any(Function(file) file.ZonesMex2.ContainsKey(qq))
                    Case TranslationExtensions.Localize("SD")
                        fileExist = True
                End Select

            End If

            'Verifico che il Messaggio 1 sia di questo plant e la destinazione coerente
            If Not fileExist Then
                meSelectMessageAudio.luFirstMessage.EditValue = String.Empty
            End If

        End If

    End Sub

#End Region

#Region "Notifiche vs FormTemplate"
    Public Event NotifyResize As Action(Of Integer, Integer)

    ''' <summary>
    ''' Raised with the zero-based input index when the Root group is shown.
    ''' </summary>
    Public Event NotifyExpanded As Action(Of Integer)

    ''' <summary>
    ''' Raised with the new enabled state and the zero-based input index whenever the header toggle
    ''' changes.
    ''' </summary>
    Public Event NofityEnableChanged As Action(Of Boolean, Integer)


#End Region

    Private Sub SettingSingleInput_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Stops end users from rearranging the layout at run time.
        LayoutControl1.AllowCustomization = False

    End Sub

    ''' <summary>
    ''' On a loop destination whose first message is not an internal message, the Ethernet toggle is
    ''' unlocked. An internal first message locks it and switches it off. A loop with no first
    ''' message leaves the toggle as it is. A non-loop destination always locks it and switches it
    ''' off.
    ''' </summary>
    Private Sub OnLoopDestinationChanged(isLoop As Boolean)



        If isLoop AndAlso meSelectMessageAudio.FirstMessage IsNot Nothing AndAlso (meSelectMessageAudio.FirstMessage.Type <> TranslationExtensions.Localize("Internal message 1") AndAlso meSelectMessageAudio.FirstMessage.Type <> TranslationExtensions.Localize("Internal message 2")) Then
            meSelectMessageAudio.EnableEthernetToggle(isLoop)

        ElseIf isLoop AndAlso meSelectMessageAudio.FirstMessage IsNot Nothing Then
            If meSelectMessageAudio.FirstMessage.Type = TranslationExtensions.Localize("Internal message 1") OrElse meSelectMessageAudio.FirstMessage.Type = TranslationExtensions.Localize("Internal message 2") Then
                meSelectMessageAudio.EnableEthernetToggle(False)
                meSelectMessageAudio.SetEthernetToggleValue(False)
            End If
        End If
        If Not isLoop Then
            meSelectMessageAudio.EnableEthernetToggle(isLoop)
            meSelectMessageAudio.SetEthernetToggleValue(False)
        End If
    End Sub

End Class
