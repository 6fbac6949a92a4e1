Imports TORVEREX
Imports TORVEREX.Funzioni
Imports TORVEREX.header
Imports TORVEREX.exec_pack
Imports TORVEREX.sd


''' <summary>
''' Keeps three lookup editors in a chain: the choice in slot one decides what slot two offers, and
''' slot two decides slot three. A caller passes in a soundPak through SetupInput or SetupKeyboard
''' and sets Destination. It then reads the edited sequence back through SoundPak, so the setup
''' calls must come first.
''' </summary>
Public Class SelectMessageAudio
    Implements ILocalizable
    ''' <summary>
    ''' Serves as luFirstMessage's DataSource by reference, so Clear and Add here change what the
    ''' popup lists. Rows 0 and 1 are expected to be the two internal-message entries that populate
    ''' adds, because several methods rename them by index.
    ''' </summary>
    Private _firstCollection As List(Of AudioObject)
    ''' <summary>
    ''' Rebuilt by setupAudio1 each time slot one changes, starting with a "No Used" entry.
    ''' </summary>
    Private _secondCollection As List(Of AudioObject)
    ''' <summary>
    ''' Rebuilt by setupAudio2 each time slot two changes, starting with a "No Used" entry.
    ''' </summary>
    Private _threeCollection As List(Of AudioObject)
    Private _plantId As Integer
    Private _soundPak As soundPak
    ''' <summary>
    ''' Set to True by SetupKeyboard. While it is True, BeforePopup and ProcessOtherDestination do
    ''' not rename rows 0 and 1, because in keyboard mode those rows hold key and ETH entries.
    ''' </summary>
    Private _isKey As Boolean
    ''' <summary>
    ''' Set by SetupInput or SetupKeyboard. IsLoop calls read _plant.Id and the repo lookups pass
    ''' _plant, so most methods here depend on one of those setup calls having run.
    ''' </summary>
    Private _plant As plant.tPLANT
    Private _groupsFileName As String = "..."
    ''' <summary>
    ''' Only CustomDrawCell uses these two fields. ProcessGTypeDestination declares locals with the
    ''' same names, which hide them.
    ''' </summary>
    Private allWithInternalMessage1 As Boolean = True
    Private allWithInternalMessage2 As Boolean = True
    ''' <summary>
    ''' Target text. A value starting with "G" is handled as a group. Otherwise the text before ':'
    ''' is a plant number and the text before the first space is the zone key. IsLoop also reads its
    ''' prefix.
    ''' </summary>
    Public Destination As String
    Public Info(2) As String

    ''' <summary>
    ''' Carries the Type text of the entry just chosen in slot one.
    ''' </summary>
    Public Event AudioTypeChanged As EventHandler(Of String)
    ''' <summary>
    ''' Raised after any slot changes, once the dependent lists have been rebuilt.
    ''' </summary>
    Public Event AudioSelectionChanged As EventHandler

    ''' <summary>
    ''' Turns the editor's value back into an entry of _firstCollection. A string value, normally
    ''' the AudioName set as ValueMember, matches the first entry in list order whose FileName or
    ''' AudioName contains that text. An AudioObject value is matched by FileName. The result is
    ''' Nothing when there is no value, the list is empty or the text is empty.
    ''' </summary>
    Public ReadOnly Property FirstMessage As AudioObject
        Get
            If luFirstMessage.EditValue Is Nothing Then Return Nothing
            ' Or evaluates both operands, but the Nothing check above means ToString never runs on
            ' a missing value.
            If _firstCollection.Count = 0 Or String.IsNullOrEmpty(luFirstMessage.EditValue.ToString) Then Return Nothing
            If luFirstMessage.EditValue.GetType() Is GetType(String) Then
                Dim selected = From x In _firstCollection Where x.FileName.Contains(luFirstMessage.EditValue.ToString()) OrElse x.AudioName.Contains(luFirstMessage.EditValue.ToString()) Select x
                Return selected?.FirstOrDefault
            ElseIf luFirstMessage.EditValue.GetType() Is GetType(AudioObject) Then
                Dim selected = From x In _firstCollection Where x.FileName.Contains(CType(luFirstMessage.EditValue, AudioObject).FileName) Select x
                Return selected?.FirstOrDefault
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Resolves like FirstMessage, except that a string value is compared only with FileName, not
    ''' AudioName.
    ''' </summary>
    Public ReadOnly Property SecondMessage As AudioObject
        Get
            If luSecondMessage.EditValue Is Nothing Then Return Nothing
            If _secondCollection.Count = 0 Or String.IsNullOrEmpty(luSecondMessage.EditValue.ToString) Then Return Nothing
            If luSecondMessage.EditValue.GetType() Is GetType(String) Then
                Dim selected = From x In _secondCollection Where x.FileName.Contains(luSecondMessage.EditValue.ToString()) Select x
                Return selected?.FirstOrDefault
            ElseIf luSecondMessage.EditValue.GetType() Is GetType(AudioObject) Then
                Dim selected = From x In _secondCollection Where x.FileName.Contains(CType(luSecondMessage.EditValue, AudioObject).FileName) Select x
                Return selected?.FirstOrDefault
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Resolves like SecondMessage, against _threeCollection.
    ''' </summary>
    Public ReadOnly Property ThreeMessage As AudioObject
        Get
            If luThreeMessage.EditValue Is Nothing Then Return Nothing
            If _threeCollection.Count = 0 Or String.IsNullOrEmpty(luThreeMessage.EditValue.ToString) Then Return Nothing
            If luThreeMessage.EditValue.GetType() Is GetType(String) Then
                Dim selected = From x In _threeCollection Where x.FileName.Contains(luThreeMessage.EditValue.ToString()) Select x
                Return selected?.FirstOrDefault
            ElseIf luThreeMessage.EditValue.GetType() Is GetType(AudioObject) Then
                Dim selected = From x In _threeCollection Where x.FileName.Contains(CType(luThreeMessage.EditValue, AudioObject).FileName) Select x
                Return selected?.FirstOrDefault
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Maps the toggle's CheckState to a Boolean, so any state other than Checked reads as False.
    ''' Assigning the property changes the check state and so runs ethernetToggle_CheckedChanged.
    ''' </summary>
    Public Property Ethernet As Boolean
        Get
            Return ethernetToggle.CheckState = CheckState.Checked
        End Get
        Set
            If Value Then
                ethernetToggle.CheckState = CheckState.Checked
            Else
                ethernetToggle.CheckState = CheckState.Unchecked
            End If
        End Set
    End Property

    ''' <summary>
    ''' Binds each editor to its own list by reference and shows the AudioName and Type columns.
    ''' AudioName serves as both display text and value, which is why the Message properties handle
    ''' string values. All three lists stay empty until a setup method fills them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        _isKey = False
        _firstCollection = New List(Of AudioObject)
        _secondCollection = New List(Of AudioObject)
        _threeCollection = New List(Of AudioObject)
        luFirstMessage.Properties.DataSource = _firstCollection
        luFirstMessage.Properties.DisplayMember = "AudioName"
        luFirstMessage.Properties.ValueMember = "AudioName"
        luFirstMessage.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("AudioName"))
        luFirstMessage.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Type"))
        luFirstMessage.Properties.Columns(0).Visible = True
        luFirstMessage.Properties.Columns(1).Visible = True
        luSecondMessage.Properties.DataSource = _secondCollection
        luSecondMessage.Properties.DisplayMember = "AudioName"
        luSecondMessage.Properties.ValueMember = "AudioName"
        luSecondMessage.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("AudioName"))
        luSecondMessage.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Type"))
        luSecondMessage.Properties.Columns(0).Visible = True
        luSecondMessage.Properties.Columns(1).Visible = True
        luThreeMessage.Properties.DataSource = _threeCollection
        luThreeMessage.Properties.DisplayMember = "AudioName"
        luThreeMessage.Properties.ValueMember = "AudioName"
        luThreeMessage.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("AudioName"))
        luThreeMessage.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Type"))
        luThreeMessage.Properties.Columns(0).Visible = True
        luThreeMessage.Properties.Columns(1).Visible = True
        luFirstMessage.ItemIndex = 0
        luSecondMessage.ItemIndex = -1
        luThreeMessage.ItemIndex = -1

        ' Captions are localized now and again on every culture change.
        Localize()
        AddHandler Translator.CultureChanged, AddressOf OnCultureChanged
        AddHandler Me.Disposed, Sub(s, e) RemoveHandler Translator.CultureChanged, AddressOf OnCultureChanged

        ' Disable the ethernet toggle initially
        ethernetToggle.Enabled = False
        ' The toggle stays off and disabled until setupAudio1 sees a wave choice for a loop
        ' destination.
        ethernetToggle.Checked = False

    End Sub

    ''' <summary>
    ''' Relocalizes after a culture switch. Any error is written to the console and does not
    ''' propagate to the caller that changed the culture.
    ''' </summary>
    Private Sub OnCultureChanged()
        Try
            Me.Localize()
        Catch ex As Exception
            Console.WriteLine("Error updating audio on culture change: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Loads a stored sequence into the three slots. It first builds the slot-one list according to
    ''' IdManualMsg, then restores and rebuilds one slot at a time.
    ''' </summary>
    Public Sub SetupInput(soundPak As soundPak, IdManualMsg As Integer, plantId As Integer)
        _soundPak = soundPak
        _plantId = plantId
        _plant = ProjMan.get_plant(plantId)
        ' IdManualMsg 0 builds the normal list. Any positive value locks slots two and three.
        ' Values 1 or 2 refill slot one from the repo, and 3 or 4 give it a single manual entry. A
        ' negative value leaves the lists as they are.
        If (IdManualMsg = 0) Then
            populate()
        End If
        If IdManualMsg > 0 Then
            luSecondMessage.Enabled = False
            luThreeMessage.Enabled = False
            If (IdManualMsg = 1) Or (IdManualMsg = 2) Then
                setManualEV6Z_AUDIO(IdManualMsg)
            End If
            If (IdManualMsg = 3) Or (IdManualMsg = 4) Then
                setManualZone_AUDIO(IdManualMsg)
            End If
        End If
        ' The order matters. setupAudio1 clears and refills slot two's list from slot one's
        ' choice, so seq(1) can only be restored after it, and seq(2) only after setupAudio2.
        SetAudioPak(0)
        setupAudio1()
        SetAudioPak(1)
        setupAudio2()
        SetAudioPak(2)
    End Sub


    ''' <summary>
    ''' The result depends only on audioType. "MIC" and "NONE" give an empty string, and MSG_ZAC_0
    ''' or MSG_ZAC_1 give the localized internal-message label. Anything else, for example
    ''' "WAVE_FILE" as passed by addWave, gives "SD".
    ''' </summary>
    Public Function DetermineAudioType(audioName As String, audioType As String) As String
        If audioType = "MIC" Then Return ""

        Select Case audioType
            Case "MSG_ZAC_0"
                Return TranslationExtensions.Localize("Messaggio interno 1")
            Case "MSG_ZAC_1"
                Return TranslationExtensions.Localize("Messaggio interno 2")
            Case "NONE"
                Return ""
            Case Else
                Return "SD"
        End Select
    End Function

    ''' <summary>
    ''' Builds slot one's list for a keyboard input instead of the internal-message list. The first
    ''' stored step chooses which entries are offered. The method then restores the stored
    ''' selections the same way SetupInput does.
    ''' </summary>
    Friend Sub SetupKeyboard(soundPak As soundPak, plantId As Integer, kbdType As TypeComponent)
        _isKey = True
        _soundPak = soundPak
        _plantId = plantId
        _plant = ProjMan.get_plant(plantId)
        ' Only the first step of the stored sequence is read to choose the offered entries.
        Dim audioTyoeValue As AudioType = soundPak.seq(0).type
        ' Caption of the key entry: KBATI1000 uses "INCOMING CALL", KBISP1000 uses "AUDIO IN", and
        ' every other keyboard type keeps "MIC".
        Dim keyPressed As String = "MIC"
        If kbdType = TypeComponent.KBATI1000 Then
            keyPressed = "INCOMING CALL"
        ElseIf kbdType = TypeComponent.KBISP1000 Then
            keyPressed = "AUDIO IN"
        End If

        If (audioTyoeValue = AudioType.CMD_WAV_FILE Or audioTyoeValue = AudioType.TEMP_MSG_ZAC_1) AndAlso audioTyoeValue <> AudioType.CMD_WAV_FILE Then
            _firstCollection.Add(New AudioObject(_firstCollection.Count, 4, keyPressed, DetermineAudioType(keyPressed, "MIC")))
            _firstCollection.Add(New AudioObject(_firstCollection.Count, 6, "ETH", DetermineAudioType("ETH", "ETH")))
            _firstCollection.Add(New AudioObject(_firstCollection.Count, 7, "WAVE ETH", DetermineAudioType("WAVE ETH", "WAVE_ETH")))
            _firstCollection.Add(New AudioObject(_firstCollection.Count, 10, "CMD_WAV_FILE", DetermineAudioType("CMD_WAV_FILE", "CMD_WAV_FILE")))
            _firstCollection.Add(New AudioObject(_firstCollection.Count, 8, "Messaggio 1", DetermineAudioType("Messaggio 1", "CMD_MSG_ZAC_0")))
            _firstCollection.Add(New AudioObject(_firstCollection.Count, 9, "Messaggio 2", DetermineAudioType("Messaggio 2", "CMD_MSG_ZAC_1")))
            luFirstMessage.Enabled = True
            luSecondMessage.Enabled = True
            luThreeMessage.Enabled = True
            addWave(True, False, False)
        ElseIf audioTyoeValue = AudioType.MIC_KEY Then
            _firstCollection.Add(New AudioObject(0, 4, keyPressed, DetermineAudioType(keyPressed, "MIC")))
            addWave(True, False, False)
            luFirstMessage.Enabled = True
            luSecondMessage.Enabled = True
            luThreeMessage.Enabled = True
        Else
            If audioTyoeValue = AudioType.GATE_PLAY_WAV_FILE Then
                If audioTyoeValue = AudioType.CMD_WAV_FILE OrElse audioTyoeValue = AudioType.MIC_KEY OrElse audioTyoeValue = AudioType.CMD_MSG_EV6Z Then
                    _firstCollection.Add(New AudioObject(_firstCollection.Count, 4, keyPressed, DetermineAudioType(keyPressed, "MIC")))
                    _firstCollection.Add(New AudioObject(_firstCollection.Count, 6, "ETH", DetermineAudioType("ETH", "ETH")))
                    _firstCollection.Add(New AudioObject(_firstCollection.Count, 7, "WAVE ETH", DetermineAudioType("WAVE ETH", "WAVE_ETH")))
                    _firstCollection.Add(New AudioObject(_firstCollection.Count, 10, "CMD_WAV_FILE", DetermineAudioType("CMD_WAV_FILE", "CMD_WAV_FILE")))
                    _firstCollection.Add(New AudioObject(_firstCollection.Count, 8, "Messaggio 1", DetermineAudioType("Messaggio 1", "CMD_MSG_ZAC_0")))
                    _firstCollection.Add(New AudioObject(_firstCollection.Count, 9, "Messaggio 2", DetermineAudioType("Messaggio 2", "CMD_MSG_ZAC_1")))
                    addWave(True, False, False)
                    luFirstMessage.Enabled = True
                    luSecondMessage.Enabled = False
                    luThreeMessage.Enabled = False
                    GoTo ApplyAudioPak
                End If
            End If
            ' Fallback for every other stored type, giving the same list and slot states as the
            ' MIC_KEY case.
            _firstCollection.Add(New AudioObject(_firstCollection.Count, 4, keyPressed, DetermineAudioType(keyPressed, "MIC")))
            addWave(True, False, False)
            luFirstMessage.Enabled = True
            luSecondMessage.Enabled = True
            luThreeMessage.Enabled = True
        End If
' Every branch ends here and restores the stored selections in dependency order.
ApplyAudioPak:
        SetAudioPak(0)
        setupAudio1()
        SetAudioPak(1)
        setupAudio2()
        SetAudioPak(2)
    End Sub

    ''' <summary>
    ''' Writes the three current choices back into _soundPak.seq in place and returns it. The MIC
    ''' branches call IsLoop, which reads _plant, so a setup method must have run first.
    ''' </summary>
    Friend Function SoundPak() As soundPak
        'Aggiornamento della struct in carica del combo
        If Not FirstMessage Is Nothing Then
            ' If the stored first step is a MIC_KEY whose info is "MIC" and the destination is not
            ' a loop, the step becomes type 4 with the chosen file name. In every other case the
            ' chosen entry's own AudioType and FileName are written.
            If (_soundPak.seq(0).type = AudioType.MIC_KEY) And _soundPak.seq(0).info = "MIC" Then
                If (Not IsLoop(Destination, _plant.Id)) Then
                    _soundPak.seq(0).type = 4
                    _soundPak.seq(0).info = FirstMessage.FileName
                Else
                    _soundPak.seq(0).type = FirstMessage.AudioType
                    _soundPak.seq(0).info = FirstMessage.FileName
                End If
            Else
                _soundPak.seq(0).type = FirstMessage.AudioType
                _soundPak.seq(0).info = FirstMessage.FileName
            End If
        Else
            ' Clearing a slot zeroes only its type and leaves the previous info text in place.
            _soundPak.seq(0).type = 0
        End If

        If SecondMessage Is Nothing Then
            _soundPak.seq(1).type = 0
        Else
            If (_soundPak.seq(1).type = AudioType.MIC_KEY) And _soundPak.seq(0).info = "MIC" Then
                If Not IsLoop(Destination, _plant.Id) Then
                    _soundPak.seq(1).type = 4
                    _soundPak.seq(1).info = SecondMessage.FileName
                Else
                    _soundPak.seq(1).type = SecondMessage.AudioType
                    _soundPak.seq(1).info = SecondMessage.FileName
                End If
            Else
                _soundPak.seq(1).type = SecondMessage.AudioType
                _soundPak.seq(1).info = SecondMessage.FileName
            End If
        End If

        ' The third step has no MIC special case and is copied straight from ThreeMessage.
        If ThreeMessage Is Nothing Then
            _soundPak.seq(2).type = 0
        Else

            _soundPak.seq(2).type = ThreeMessage.AudioType
            _soundPak.seq(2).info = ThreeMessage.FileName
        End If

        Return _soundPak
    End Function

    ''' <summary>
    ''' Empties slot one's list and refills it with addWave's defaults. Those defaults also append
    ''' repo waves to the slot-two and slot-three lists.
    ''' </summary>
    Sub setManualEV6Z_AUDIO(idManual As Integer)
        _firstCollection.Clear()
        addWave()
    End Sub

    ''' <summary>
    ''' Puts stored step i (0 to 2) into the matching editor. It does nothing before a soundPak with
    ''' a sequence has been supplied.
    ''' </summary>
    Public Sub SetAudioPak(i As Integer)
        If _soundPak.seq Is Nothing Then Return
        Select Case i
            Case 0
                If _soundPak.seq(0).type = 0 Then
                    luFirstMessage.ItemIndex = -1
                Else
                    ' The stored info is localized before use. FirstMessage then resolves that
                    ' text against FileName or AudioName.
                    luFirstMessage.EditValue = TranslationExtensions.Localize(_soundPak.seq(0).info)
                End If
            Case 1

                ' For a non-wave step, the value becomes the FileName of the slot-two entry with
                ' the same AudioType. If no such entry exists, the stored info text is used as the
                ' value.
                If _soundPak.seq(1).type = AudioType.MSG_VA_M2 Then
                    Dim foundAudio = _secondCollection.FirstOrDefault(Function(x) x.AudioType = _soundPak.seq(1).type)
                    luSecondMessage.EditValue = If(foundAudio?.FileName, _soundPak.seq(1).info)
                ElseIf _soundPak.seq(1).type = 0 Then
                    Dim foundAudio As AudioObject = _secondCollection.FirstOrDefault(Function(x) x.AudioType = _soundPak.seq(1).type) 'option for when a command that doesn't have play phase is used in sd with more than one app
                    luSecondMessage.EditValue = If(foundAudio?.FileName, _soundPak.seq(1).info)
                ElseIf _soundPak.seq(1).type <> AudioType.WAVE_FILE Then
                    Dim foundAudio As AudioObject = _secondCollection.FirstOrDefault(Function(x) x.AudioType = _soundPak.seq(1).type)
                    luSecondMessage.EditValue = If(foundAudio?.FileName, _soundPak.seq(1).info)
                Else
                    luSecondMessage.EditValue = _secondCollection.FirstOrDefault(Function(x) x.FileName = _soundPak.seq(1).info)
                    ' A wave step is restored by its file name, which SecondMessage then matches
                    ' against FileName.
                    luSecondMessage.EditValue = _soundPak.seq(1).info
                End If
            ' Applies the same rules as slot 1, against _threeCollection.
            Case 2
                If _soundPak.seq(2).type = AudioType.MSG_VA_M2 Then
                    Dim foundAudio As AudioObject = _threeCollection.FirstOrDefault(Function(x) x.AudioType = _soundPak.seq(2).type)
                    luThreeMessage.EditValue = If(foundAudio?.FileName, _soundPak.seq(2).info)
                ElseIf _soundPak.seq(2).type = 0 Then
                    luThreeMessage.EditValue = If(_threeCollection.FirstOrDefault(Function(x) x.AudioType = _soundPak.seq(2).type)?.FileName, _soundPak.seq(2).info)
                ElseIf _soundPak.seq(2).type <> AudioType.WAVE_FILE Then
                    Dim foundAudio As AudioObject = _threeCollection.FirstOrDefault(Function(x) x.AudioType = _soundPak.seq(2).type)
                    luThreeMessage.EditValue = If(foundAudio?.FileName, _soundPak.seq(2).info)
                Else
                    luThreeMessage.EditValue = _soundPak.seq(2).info
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Re-selects each slot by row position after resolving its current value. An empty slot one
    ''' also turns its caption maroon.
    ''' </summary>
    Public Sub Load()
        If FirstMessage Is Nothing Then
            luFirstMessage.ItemIndex = -1
            layFirstMessage.AppearanceItemCaption.ForeColor = Drawing.Color.Maroon
        Else
            ' Treats the resolved entry's Id as its row position in the list.
            luFirstMessage.ItemIndex = FirstMessage.Id
        End If


        If SecondMessage Is Nothing Then
            luSecondMessage.ItemIndex = -1
        Else
            luSecondMessage.ItemIndex = SecondMessage.Id
        End If

        If ThreeMessage Is Nothing Then
            luThreeMessage.ItemIndex = -1
        Else
            luThreeMessage.ItemIndex = ThreeMessage.Id
        End If
    End Sub

    ''' <summary>
    ''' Replaces slot one's list with a new one holding a single manual entry. idManual 3 and 4 give
    ''' the same entry, and all three selections are cleared. The editor's DataSource is pointed at
    ''' the new list, so the popup and FirstMessage read the same list.
    ''' </summary>
    Public Sub setManualZone_AUDIO(idManual As Integer)
        _firstCollection = New List(Of AudioObject)
        If idManual = 3 Then
            _firstCollection.Add(New AudioObject(_firstCollection.Count, 14, "MANUAL MSG ZAC 1", DetermineAudioType("MANUAL MSG ZAC 1", "MANUAL_MSG_ZAC_1")))
        End If
        If idManual = 4 Then
            _firstCollection.Add(New AudioObject(_firstCollection.Count, 14, "MANUAL MSG ZAC 1", DetermineAudioType("MANUAL MSG ZAC 1", "MANUAL_MSG_ZAC_1")))
        End If
        luFirstMessage.Properties.DataSource = _firstCollection
        luFirstMessage.ItemIndex = -1
        luSecondMessage.ItemIndex = -1
        luThreeMessage.ItemIndex = -1
    End Sub

    ''' <summary>
    ''' Cascades a slot-one change. It first gates the later slots, then rebuilds slot two through
    ''' setupAudio1, reports the new Type, recolors the caption and finally raises
    ''' AudioSelectionChanged.
    ''' </summary>
    Private Sub luFirstMessage_EditValueChanged(sender As Object, e As EventArgs) Handles luFirstMessage.EditValueChanged
        ' With no row chosen, the later slots are emptied and locked, because later steps are only
        ' offered after a first one.
        If luFirstMessage.ItemIndex < 0 Then
            luSecondMessage.ItemIndex = -1
            luSecondMessage.Enabled = False
            luThreeMessage.ItemIndex = -1
            luThreeMessage.Enabled = False
        Else
            ' Loop destinations keep slot two locked.
            If Not IsLoop(Destination, _plant.Id) Then
                luSecondMessage.Enabled = True
            End If
        End If

        ' setupAudio1's callback forwards the resolved entry, with any AudioType it rewrote, as
        ' AudioUpdated. Resetting slot two's index inside it can raise that editor's
        ' EditValueChanged and so rebuild slot three as well.
        If (_firstCollection.Count > 0) Then
            setupAudio1(True, Sub(selectedElement As AudioObject)

                                  If selectedElement Is Nothing Then
                                      Return
                                  Else
                                      RaiseEvent AudioUpdated(selectedElement)
                                  End If
                              End Sub)
        End If

        Dim selectedValue As String = luFirstMessage.EditValue?.ToString()
        If Not String.IsNullOrEmpty(selectedValue) Then
            ' The selected value is localized before it is compared with each AudioName, so a
            ' translated display text still finds its entry.
            Dim audioObj = _firstCollection.FirstOrDefault(Function(a) a.AudioName.ToString() = TranslationExtensions.Localize(selectedValue))
            If audioObj IsNot Nothing Then
                RaiseEvent AudioTypeChanged(Me, audioObj.Type.ToString())
            End If
        End If

        ' The First Audio caption turns maroon when slot one is empty, and the other two captions
        ' are reset to black.
        SetColorTitle(String.IsNullOrEmpty(luFirstMessage.EditValue?.ToString()), False, False)


        RaiseEvent AudioSelectionChanged(Me, EventArgs.Empty)

    End Sub

    ''' <summary>
    ''' Raised with the resolved entry after setupAudio1, setupAudio2 or the Ethernet toggle may
    ''' have rewritten its AudioType.
    ''' </summary>
    Public Event AudioUpdated(ByVal element As Object)

    ''' <summary>
    ''' Rebuilds slot two's list from slot one's entry and sets the slot and toggle states for that
    ''' entry's type. It may change the entry's AudioType in place before branching, and it hands
    ''' the final entry to callback.
    ''' </summary>
    Public Sub setupAudio1(Optional selectDefault As Boolean = False, Optional callback As Action(Of AudioObject) = Nothing)
        _secondCollection.Clear()

        ' After this rebuild, row 0 of slot two is the "No Used" entry.
        _secondCollection.Add(New AudioObject(_secondCollection.Count, 0, "No Used", DetermineAudioType("No Used", "NONE")))

        Dim selectedFirstMessage As AudioObject = FirstMessage


        ' Without a first choice the toggle is forced off and disabled, and callback is not
        ' called.
        If (selectedFirstMessage Is Nothing) Then
            SetEthernetToggleValue(False)
            EnableEthernetToggle(False)
            Return
        End If

        ' With Ethernet on, a non-internal first entry is rewritten to CMD_WAV_FILE. The change is
        ' made on the list object itself, because FirstMessage returns a reference into the list,
        ' so SoundPak later writes the rewritten type.
        If ethernetToggle.Checked AndAlso
               selectedFirstMessage.AudioType <> AudioType.MSG_VA_M2 AndAlso
               selectedFirstMessage.Type <> TranslationExtensions.Localize("Internal message 1") AndAlso
               selectedFirstMessage.Type <> TranslationExtensions.Localize("Internal message 2") Then
            selectedFirstMessage.AudioType = AudioType.CMD_WAV_FILE
        End If

        ' For a loop destination an MSG_VA_M2 entry is changed in the list to MIC_KEY, which sends
        ' it down the MIC_KEY branch below.
        If (selectedFirstMessage.AudioType = AudioType.MSG_VA_M2) Then
            If IsLoop(Destination, _plant.Id) Then
                selectedFirstMessage.AudioType = AudioType.MIC_KEY
            End If
        End If

        Select Case selectedFirstMessage.AudioType
            Case AudioType.WAVE_FILE, AudioType.CMD_WAV_FILE
                ' A MIC entry is offered in slot two only when slot one's list contains an
                ' MSG_VA_M2 entry.
                If _firstCollection.Any(Function(x) x.AudioType = AudioType.MSG_VA_M2) Then
                    _secondCollection.Add(New AudioObject(_secondCollection.Count, 4, "MIC", DetermineAudioType("MIC", "MIC")))
                End If
                If Not IsLoop(Destination, _plant.Id) Then
                    luSecondMessage.Enabled = True
                End If
                ' addWave(False) appends repo waves to the slot-two and slot-three lists, skipping
                ' file names already present.
                addWave(False)
                luSecondMessage.ItemIndex = -1
                luThreeMessage.ItemIndex = 0
                ' The toggle is offered only when the destination is a loop and the entry is not
                ' an internal message. Otherwise it is forced off and disabled.
                If IsLoop(Destination, _plant.Id) AndAlso
              selectedFirstMessage.Type <> TranslationExtensions.Localize("Internal message 1") AndAlso
              selectedFirstMessage.Type <> TranslationExtensions.Localize("Internal message 2") Then
                    EnableEthernetToggle(True)
                Else
                    SetEthernetToggleValue(False)
                    EnableEthernetToggle(False)
                End If
            ' MSG_VA_M2 ends the sequence at slot one, so slots two and three are cleared and
            ' locked, and an active toggle is switched off.
            Case AudioType.MSG_VA_M2
                addWave(False)
                luSecondMessage.ItemIndex = -1
                luSecondMessage.Refresh()
                luSecondMessage.Enabled = False
                luThreeMessage.Enabled = False
                luThreeMessage.ItemIndex = -1
                If ethernetToggle.Enabled AndAlso ethernetToggle.Checked Then
                    SetEthernetToggleValue(False)
                End If
            ' These types lock slot three and turn the toggle off. Slot two is locked too only for
            ' a MIC_KEY entry named "MIC"; for the others it is just cleared.
            Case AudioType.GATE_PLAY_WAV_FILE, AudioType.CHANGE_VOLUME, AudioType.TEMP_MSG_ZAC_1, AudioType.TEMP_MSG_ZAC_0, AudioType.MSG_ZAC_0, AudioType.MIC_KEY, AudioType.CMD_MSG_EV6Z
                If selectedFirstMessage.AudioType = AudioType.MIC_KEY AndAlso selectedFirstMessage.AudioName = "MIC" Then
                    luSecondMessage.ItemIndex = -1
                    luSecondMessage.Refresh()
                    luSecondMessage.Enabled = False
                    luThreeMessage.Enabled = False
                    luThreeMessage.ItemIndex = -1
                    luThreeMessage.Refresh()
                    SetEthernetToggleValue(False)
                    EnableEthernetToggle(False)
                Else
                    luSecondMessage.ItemIndex = -1
                    luSecondMessage.Refresh()
                    luThreeMessage.Enabled = False
                    luThreeMessage.ItemIndex = -1
                    luThreeMessage.Refresh()
                    SetEthernetToggleValue(False)
                    EnableEthernetToggle(False)
                End If

        End Select


        ' The callback receives the entry after any AudioType rewrite above.
        If callback IsNot Nothing Then
            callback.Invoke(selectedFirstMessage)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds slot three's list from slot two's entry, the way setupAudio1 does for slot two.
    ''' </summary>
    Public Sub setupAudio2(Optional selectDefault As Boolean = False, Optional callback As Action(Of AudioObject) = Nothing)
        _threeCollection.Clear()
        _threeCollection.Add(New AudioObject(_threeCollection.Count, 0, "No Used", DetermineAudioType("No Used", "NONE")))
        Dim selectedSecondMessage = SecondMessage
        ' With nothing in slot two, slot three's list keeps only "No Used" and callback is
        ' skipped.
        If (selectedSecondMessage Is Nothing) Then
            Exit Sub
        End If

        ' As in setupAudio1, a loop destination changes an MSG_VA_M2 entry to MIC_KEY in the list.
        If selectedSecondMessage.AudioType = AudioType.MSG_VA_M2 Then
            If IsLoop(Destination, _plant.Id) Then
                selectedSecondMessage.AudioType = AudioType.MIC_KEY
            End If
        End If

        Select Case selectedSecondMessage.AudioType
            ' A wave in slot two opens slot three. addWave(False, False) fills only the third
            ' list.
            Case AudioType.WAVE_FILE
                If FirstMessage.AudioType <> AudioType.MSG_VA_M2 Then
                    If _firstCollection.Any(Function(x) x.AudioType = AudioType.MSG_VA_M2) Then
                        _threeCollection.Add(New AudioObject(_threeCollection.Count, 4, "MIC", DetermineAudioType("MIC", "MIC")))
                    End If
                End If
                luThreeMessage.Enabled = True
                addWave(False, False)
                luThreeMessage.ItemIndex = -1
            Case AudioType.MSG_VA_M2
                addWave(False, False)
                luThreeMessage.Enabled = False
                luThreeMessage.ItemIndex = -1
            ' These types end the sequence at slot two, so slot three is cleared and locked.
            Case AudioType.MIC_KEY, AudioType.GATE_PLAY_WAV_FILE, AudioType.MSG_ZAC_0, AudioType.CHANGE_VOLUME
                luThreeMessage.Enabled = False
                luThreeMessage.ItemIndex = -1
            ' Type 0, which SoundPak also writes for an empty slot, still fills slot three's list
            ' but keeps the slot locked.
            Case 0

                addWave(False, False)
                luThreeMessage.ItemIndex = -1
                luThreeMessage.Enabled = False

        End Select


        If callback IsNot Nothing Then
            callback.Invoke(selectedSecondMessage)
        End If

    End Sub

    ''' <summary>
    ''' Opens slot three only while slot two has a row. It then rebuilds slot three through
    ''' setupAudio2 and forwards the resolved entry as AudioUpdated.
    ''' </summary>
    Private Sub luSecondMessage_EditValueChanged(sender As Object, e As EventArgs) Handles luSecondMessage.EditValueChanged
        If luSecondMessage.ItemIndex > -1 Then
            luThreeMessage.Enabled = True
        Else
            luThreeMessage.ItemIndex = -1
            luThreeMessage.Enabled = False
        End If

        setupAudio2(True, Sub(selectedElement As AudioObject)

                              If selectedElement Is Nothing Then
                                  Return
                              Else
                                  RaiseEvent AudioUpdated(selectedElement)
                              End If
                          End Sub)

        RaiseEvent AudioSelectionChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Rebuilds slot one's list for a normal input: the two internal messages first, then the repo
    ''' waves.
    ''' </summary>
    Sub populate(Optional selected_wav As String = "")
        _firstCollection.Clear()

        Dim firstAudioType As AudioType = 0
        ' Without a soundPak or a sequence, the first type stays 0 and the normal branch is taken.
        If Not IsNothing(_soundPak) Then
            If Not IsNothing(_soundPak.seq) Then
                firstAudioType = _soundPak.seq(0).type
            End If
        End If

        ' These two entries must stay at rows 0 and 1, because BeforePopup, ProcessAudioRepoZones,
        ' UpdateAudioNames and SetAppearanceForInternalMessage rename them by index.
        _firstCollection.Add(New AudioObject(_firstCollection.Count, 1, TranslationExtensions.Localize("Messaggio interno 1"), DetermineAudioType(TranslationExtensions.Localize("Messaggio interno 1"), "MSG_ZAC_0")))
        _firstCollection.Add(New AudioObject(_firstCollection.Count, 2, TranslationExtensions.Localize("Messaggio interno 2"), DetermineAudioType(TranslationExtensions.Localize("Messaggio interno 2"), "MSG_ZAC_1")))
        ' A stored TEMP_MSG_ZAC_0, TEMP_MSG_ZAC_1 or CMD_MSG_EV6Z sequence allows only slot one.
        If firstAudioType = AudioType.TEMP_MSG_ZAC_1 Or firstAudioType = AudioType.TEMP_MSG_ZAC_0 Or firstAudioType = AudioType.CMD_MSG_EV6Z Then
            luFirstMessage.Properties.Enabled = True
            luSecondMessage.Properties.Enabled = False
            luThreeMessage.Properties.Enabled = False
        Else
            If Not luFirstMessage.Enabled Then luFirstMessage.Enabled = True

        End If
        addWave(True, False, False)
    End Sub
    ''' <summary>
    ''' Appends the repo1 mnemokeys to whichever lists the flags select. By default all three lists
    ''' get them.
    ''' </summary>
    Public Sub addWave(Optional wave1 As Boolean = True, Optional wave2 As Boolean = True, Optional wave3 As Boolean = True)
        ' A key is added only if no entry in that list already has it as FileName, so repeated
        ' calls add only new keys. For example, keys A and B against a list that already holds A
        ' add just B.
        For Each audio As String In ProjMan.get_repo(header.RepoType.repo1, _plant).list_of_mnemokeys()
            If wave1 = True Then
                If _firstCollection.Any(Function(x) x.FileName = audio) = False Then
                    _firstCollection.Add(New AudioObject(_firstCollection.Count, 3, audio, DetermineAudioType(audio, "WAVE_FILE")))
                End If
            End If
            If wave2 = True Then
                If _secondCollection.Any(Function(x) x.FileName = audio) = False Then
                    _secondCollection.Add(New AudioObject(_secondCollection.Count, 3, audio, DetermineAudioType(audio, "WAVE_FILE")))
                End If
            End If
            If wave3 = True Then
                If _threeCollection.Any(Function(x) x.FileName = audio) = False Then
                    _threeCollection.Add(New AudioObject(_threeCollection.Count, 3, audio, DetermineAudioType(audio, "WAVE_FILE")))
                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' Each True flag paints that slot's caption maroon and each False flag paints it black.
    ''' </summary>
    Friend Sub SetColorTitle(isRed1 As Boolean, isRed2 As Boolean, isRed3 As Boolean)
        layFirstMessage.AppearanceItemCaption.ForeColor = If(isRed1, Drawing.Color.Maroon, Drawing.Color.Black)
        laySecondMessage.AppearanceItemCaption.ForeColor = If(isRed2, Drawing.Color.Maroon, Drawing.Color.Black)
        layThreeMessage.AppearanceItemCaption.ForeColor = If(isRed3, Drawing.Color.Maroon, Drawing.Color.Black)
    End Sub

    ''' <summary>
    ''' Re-selects rows from the current values and stops users from rearranging the layout.
    ''' </summary>
    Private Sub SelectMessageAudio_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Load()
        LayoutControl1.AllowCustomization = False
    End Sub

    ''' <summary>
    ''' Looks up the zone by key and reports whether msg_0.msgfile differs from Nothing.
    ''' ZoneHasInternalMessage2 does the same check with msg_1.
    ''' </summary>
    Public Function ZoneHasInternalMessage1(zoneKey As String) As Boolean
        If (ProjMan.GetZacByOid(zoneKey).Message1.msgfile <> Nothing) Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function ZoneHasInternalMessage2(zoneKey As String) As Boolean
        If (ProjMan.GetZacByOid(zoneKey).Message2.msgfile <> Nothing) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Before slot one's popup opens, renames rows 0 and 1 to show which internal messages exist
    ''' for the current destination.
    ''' </summary>
    Private Sub luFirstMessage_BeforePopup(sender As Object, e As EventArgs) Handles luFirstMessage.BeforePopup
        Try
            If String.IsNullOrEmpty(Destination) Then Exit Sub
            ' Outside keyboard mode both internal-message names are blanked first, so only the
            ' checks below can give them a name again.
            If (_isKey = False) Then
                _firstCollection(0).AudioName = ""
                _firstCollection(1).AudioName = ""
            End If

            ' Keyboard mode always takes the plant path, even for destinations starting with "G".
            If Destination.StartsWith("G") AndAlso _isKey = False Then
                ProcessGTypeDestination()
            Else
                ' The number before ':' picks the plant. A non-numeric prefix makes the conversion
                ' throw, and the catch below logs it and lets the popup open with the blanked
                ' names.
                Dim plant As plant.tPLANT = GetPlantForDestination(Destination)
                If Not plant.GetName Is Nothing Then
                    ProcessOtherDestination(plant)
                End If
            End If
        Catch ex As Exception
            LoggerHelper.LogError("Error in luFirstMessage_BeforePopup: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' For example, "3:7 Lobby" splits to "3" and returns plant 3.
    ''' </summary>
    Private Function GetPlantForDestination(dest As String) As plant.tPLANT
        Dim split = dest.Split(":"c)
        Dim plantNumber = split(0)
        Return ProjMan.get_plant(CInt(plantNumber))
    End Function

    ''' <summary>
    ''' Works out internal-message coverage for a group destination. It scans _plant's repo files,
    ''' checks every user group that Destination names, and then sets both internal-message names
    ''' from the combined flags.
    ''' </summary>
    Public Sub ProcessGTypeDestination(Optional ShowPopup = True)
        ' These locals hide the fields with the same names. They are passed ByRef so that
        ' ProcessUserGroup can clear them.
        Dim allWithInternalMessage1 As Boolean = True ' Track if all zones have the internal message
        Dim allWithInternalMessage2 As Boolean = True

        Dim missingInternalMessage1ZonesByRack As Dictionary(Of String, List(Of String)) = New Dictionary(Of String, List(Of String))
        Dim missingInternalMessage2ZonesByRack As Dictionary(Of String, List(Of String)) = New Dictionary(Of String, List(Of String))

        ' Names set from repo files in this loop are overwritten afterwards by UpdateAudioNames,
        ' which always sets both entries.
        For Each file As AudioStructure In _plant.AudioRepo
            ProcessAudioRepoZones(file)
        Next

        Dim groups As GroupUtilities.Group() = ProjMan.get_user_groups

        For Each g As GroupUtilities.Group In groups
            ' A group applies when its fakebus text appears anywhere in Destination.
            If Me.Destination.Contains(g.fakebus) Then
                ProcessUserGroup(g, missingInternalMessage1ZonesByRack, missingInternalMessage2ZonesByRack, allWithInternalMessage1, allWithInternalMessage2)
            End If
        Next
        UpdateAudioNames(allWithInternalMessage1, allWithInternalMessage2)
        If ShowPopup Then
        End If

        ' Reassigning the DataSource makes the editor pick up the renamed entries, and also a list
        ' that setManualZone_AUDIO replaced.
        luFirstMessage.Properties.DataSource = _firstCollection
    End Sub

    ''' <summary>
    ''' Names row 0 after a repo file whose ZonesMex1 includes the destination zone, and row 1 after
    ''' one whose ZonesMex2 does. If several files match, the last one wins.
    ''' </summary>
    Private Sub ProcessAudioRepoZones(file As AudioStructure)
        For Each zone In file.ZonesMex1
            If DestinationIsMatching(zone) Then
                _firstCollection(0).AudioName = file.FileName
            End If
        Next

        For Each zone In file.ZonesMex2
            If DestinationIsMatching(zone) Then
                _firstCollection(1).AudioName = file.FileName
            End If
        Next
    End Sub


    ''' <summary>
    ''' Compares the zone key with the part of Destination before its first space; for example "3:12
    ''' Hall" gives "3:12". Destination must contain a space, or Substring throws.
    ''' </summary>
    Private Function DestinationIsMatching(zone As KeyValuePair(Of String, String)) As Boolean
        Return Destination IsNot Nothing AndAlso zone.Key = Destination.Substring(0, Destination.IndexOf(" "))
    End Function

    ''' <summary>
    ''' Merges the updated zones of every plant into a key-to-(plant index, zone text) map, keeps
    ''' the keys that belong to group g, and clears the matching ByRef flag for each zone that lacks
    ''' an internal message. Those zones are also recorded per plant.
    ''' </summary>
    Private Sub ProcessUserGroup(g As GroupUtilities.Group, missingInternalMessage1ZonesByRack As Dictionary(Of String, List(Of String)), missingInternalMessage2ZonesByRack As Dictionary(Of String, List(Of String)), ByRef allWithInternalMessage1 As Boolean, ByRef allWithInternalMessage2 As Boolean)
        Dim ZonesInGroup As List(Of String) = g.members
        Dim ZonePlantList As Dictionary(Of String, Tuple(Of String, String)) = New Dictionary(Of String, Tuple(Of String, String))

        ' Process AudioRepoPlant zones to check which zones have the internal audio message
        For i As Integer = 1 To ProjMan.get_plant_count
            ' If a zone key appears in several plants, the first plant in index order keeps it,
            ' recorded with its index as text.
            Dim updatedZones = ProjMan.UpdatedZones
            If updatedZones IsNot Nothing Then
                Dim plant As plant.tPLANT = ProjMan.get_plant(i)
                Dim plantName = plant.GetName
                Dim zonesOfPlant = updatedZones(plantName)
                If zonesOfPlant IsNot Nothing Then
                    For Each element In zonesOfPlant
                        Dim kvp As KeyValuePair(Of String, String) = CType(element, KeyValuePair(Of String, String))
                        If Not ZonePlantList.ContainsKey(kvp.Key) Then
                            ZonePlantList.Add(kvp.Key, New Tuple(Of String, String)(i.ToString(), kvp.Value))
                        End If
                    Next
                End If
            End If
        Next

        ' Confronta ZonesInGroup con ZonePlantList e cerca gli elementi uguali
        Dim matchingZone As List(Of KeyValuePair(Of String, Tuple(Of String, String))) = FindMatchingZone(ZonePlantList, ZonesInGroup)
        ' Group zones by rack and store missing internal messages
        For Each zp In matchingZone
            ' Each matching zone without internal message 1 clears the shared flag and is filed
            ' under its plant. The next loop does the same for message 2.
            If Not ZoneHasInternalMessage1(zp.Key) Then
                allWithInternalMessage1 = False
                ' Add to missing internal message 1 dictionary
                TrackMissingZones(zp.Key, ZonePlantList, missingInternalMessage1ZonesByRack)
            End If
        Next
        For Each zp In matchingZone
            If Not ZoneHasInternalMessage2(zp.Key) Then
                allWithInternalMessage2 = False
                ' Add to missing internal message 2 dictionary
                TrackMissingZones(zp.Key, ZonePlantList, missingInternalMessage2ZonesByRack)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Files the zone under its plant index, creating the list on first use. The zone text is
    ''' shortened to the part after the first '-': "R2-15" is stored as "15", while "15" stays as it
    ''' is.
    ''' </summary>
    Private Sub TrackMissingZones(matchingZoneKey As String, zonePlantList As Dictionary(Of String, Tuple(Of String, String)), missingZonesByRack As Dictionary(Of String, List(Of String)))
        If zonePlantList.ContainsKey(matchingZoneKey) Then
            Dim plantId As String = zonePlantList(matchingZoneKey).Item1
            If Not missingZonesByRack.ContainsKey(plantId) Then
                missingZonesByRack.Add(plantId, New List(Of String))
            End If
            Dim zoneNumber As String = zonePlantList(matchingZoneKey).Item2
            Dim separatedZone() = zoneNumber.Split("-"c)
            If separatedZone.Length > 1 Then
                zoneNumber = separatedZone(1) ' Get the second part after the separator
            End If
            missingZonesByRack(plantId).Add(zoneNumber)
        End If
    End Sub

    ''' <summary>
    ''' Builds one warning text with a header for each message and one line per plant, such as "Rack
    ''' 2: 15, 16", and shows it only when at least one zone is missing.
    ''' </summary>
    Private Sub ShowMissingMessages(missingInternalMessage1ZonesByRack As Dictionary(Of String, List(Of String)), missingInternalMessage2ZonesByRack As Dictionary(Of String, List(Of String)))
        Dim missingMessageDetails As New System.Text.StringBuilder()
        If missingInternalMessage1ZonesByRack.Any() Then
            missingMessageDetails.AppendLine(TranslationExtensions.Localize("The following zones are missing internal message 1:"))
            For Each rack In missingInternalMessage1ZonesByRack
                missingMessageDetails.AppendLine("Rack " & rack.Key & ": " & String.Join(", ", rack.Value))
            Next
        End If

        If missingInternalMessage2ZonesByRack.Any() Then
            missingMessageDetails.AppendLine()
            missingMessageDetails.AppendLine(TranslationExtensions.Localize("The following zones are missing internal message 2:"))
            For Each rack In missingInternalMessage2ZonesByRack
                missingMessageDetails.AppendLine("Rack " & rack.Key & ": " & String.Join(", ", rack.Value))
            Next
        End If

        If missingMessageDetails.Length > 0 Then
            FlyoutMessageHelper.Show(TranslationExtensions.Localize("Missing Internal Messages"), missingMessageDetails.ToString(), FlyoutMessageHelper.FlyoutMessageType.Warning)
        End If
    End Sub

    ''' <summary>
    ''' A name is shown only when every zone has that message. Otherwise the row's name is blanked,
    ''' and CustomDrawCell paints blank internal rows red.
    ''' </summary>
    Private Sub UpdateAudioNames(allWithInternalMessage1 As Boolean, allWithInternalMessage2 As Boolean)
        _firstCollection(0).AudioName = If(allWithInternalMessage1, TranslationExtensions.Localize("Internal message 1"), "")
        _firstCollection(1).AudioName = If(allWithInternalMessage2, TranslationExtensions.Localize("Internal message 2"), "")
    End Sub


    ''' <summary>
    ''' Outside keyboard mode, names the internal-message rows from the given plant's repo files
    ''' alone, after blanking them.
    ''' </summary>
    Public Sub ProcessOtherDestination(plant As plant.tPLANT)
        If Not _isKey Then
            _firstCollection(0).AudioName = ""
            _firstCollection(1).AudioName = ""
            For Each file As AudioStructure In plant.AudioRepo
                ProcessAudioRepoZones(file)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Keeps the entries of zonePlantList whose key is a group member, in the dictionary's order.
    ''' Each check is a linear search through groupMembers.
    ''' </summary>
    Public Function FindMatchingZone(zonePlantList As Dictionary(Of String, Tuple(Of String, String)), groupMembers As List(Of String)) As List(Of KeyValuePair(Of String, Tuple(Of String, String)))
        Dim matchingZone As List(Of KeyValuePair(Of String, Tuple(Of String, String))) = New List(Of KeyValuePair(Of String, Tuple(Of String, String)))

        ' Itera su zonePlantList e aggiunge gli elementi a matchingZone se la chiave corrisponde a uno degli elementi di groupMembers
        For Each element In zonePlantList
            If groupMembers.Contains(element.Key) Then
                matchingZone.Add(element)
            End If
        Next

        Return matchingZone
    End Function

    ''' <summary>
    ''' Handles the glyph buttons of all three editors. The designer tags them "settings", and
    ''' clicks on other buttons are ignored.
    ''' </summary>
    Private Sub luFirstMessage_Properties_ContextButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles luFirstMessage.Properties.ButtonClick, luSecondMessage.Properties.ButtonClick, luThreeMessage.Properties.ButtonClick
        If e.Button.Tag IsNot Nothing AndAlso e.Button.Tag = "settings" Then
            Dim audioConfig As AudioConfiguration = New AudioConfiguration(ProjMan.get_repo(header.RepoType.repo1, _plant), ProjMan.get_repo(header.RepoType.repo2, _plant), _plant)
            audioConfig.MaximumSize = New Size(900, 500)
            audioConfig.Dock = DockStyle.Fill

            ' A borderless, half-transparent, maximized black form dims the screen behind the
            ' modal configuration dialog.
            Dim overlay As Form = New Form()
            overlay.FormBorderStyle = FormBorderStyle.None
            overlay.BackColor = Color.Black
            overlay.Opacity = 0.5
            overlay.ShowInTaskbar = False
            overlay.StartPosition = FormStartPosition.Manual
            overlay.WindowState = FormWindowState.Maximized

            Dim dialog As Form = New Form()
            dialog.StartPosition = FormStartPosition.CenterScreen
            dialog.FormBorderStyle = FormBorderStyle.FixedDialog
            dialog.Size = New Drawing.Size(900, 500)
            dialog.MaximizeBox = True
            dialog.Controls.Add(audioConfig)
            dialog.TopMost = True
            ' The overlay is closed even if the dialog throws.
            Try
                overlay.Show()
                dialog.ShowDialog()
            Finally
                overlay.Close()
                dialog.Dispose()
            End Try
            ' Afterwards any new repo waves are appended to all three lists. Entries removed in
            ' the dialog stay listed, because addWave only adds.
            addWave()
            audioConfig.Dispose()
        End If
    End Sub


    ''' <summary>
    ''' Colors the internal-message rows of slot one's popup. For group destinations it recomputes
    ''' coverage for each painted cell.
    ''' </summary>
    Private Sub luFirstMessage_CustomDrawCell(sender As Object, e As DevExpress.XtraEditors.Popup.LookUpCustomDrawCellArgs) Handles luFirstMessage.CustomDrawCell

        If (Destination IsNot Nothing) AndAlso
       (Destination.StartsWith("G")) Then
            If (String.IsNullOrEmpty(Destination)) Then
                AlertHelper.Show("Error", TranslationExtensions.Localize("Destination is empty"), True, False)
                Return
            End If

            Dim audioName As String = e.Row.fileName
            ' The fields are reset and refilled on every cell draw, so each draw walks all groups
            ' and zones twice.
            Me.allWithInternalMessage1 = True
            Me.allWithInternalMessage2 = True
            Dim missingZones1 As List(Of String) = New List(Of String)
            Dim missingZones2 As List(Of String) = New List(Of String)
            ProcessInternalMessages(TranslationExtensions.Localize("Messaggio interno 1"), missingZones1, allWithInternalMessage1)
            ProcessInternalMessages(TranslationExtensions.Localize("Messaggio interno 2"), missingZones2, allWithInternalMessage2)

            ' Only the two internal-message rows get special colors, and all other rows keep the
            ' default.
            If (audioName = TranslationExtensions.Localize("Messaggio interno 1")) Then
                SetAppearanceForInternalMessage(e, Me.allWithInternalMessage1, missingZones1, 0, TranslationExtensions.Localize("Messaggio interno 1"))
            End If

            If (audioName = TranslationExtensions.Localize("Messaggio interno 2")) Then
                SetAppearanceForInternalMessage(e, Me.allWithInternalMessage2, missingZones2, 1, TranslationExtensions.Localize("Messaggio interno 2"))
                Return
            End If
        ElseIf (e.Row.fileName = TranslationExtensions.Localize("Messaggio interno 1") OrElse
        e.Row.fileName = TranslationExtensions.Localize("Messaggio interno 2")) AndAlso e.Row.audioName = "" _
        OrElse (e.Row.fileName = TranslationExtensions.Localize("Internal message 1") AndAlso e.Row.audioName = "Internal message 1" _
        OrElse e.Row.fileName = TranslationExtensions.Localize("Internal message 2") AndAlso e.Row.audioName = "Internal message 2") Then

            ' For non-group destinations, an internal-message row is painted red when its name has
            ' been blanked or still reads the untranslated "Internal message 1" or "Internal
            ' message 2".
            e.Appearance.ForeColor = Drawing.Color.Red
        End If


    End Sub

    ''' <summary>
    ''' For each group that Destination names, collects the member zones that lack the given message
    ''' as "plant - zone" text, and clears the ByRef flag if any zone does. Unlike ProcessUserGroup,
    ''' it skips plants with no updated-zone entry and keys the zones by plant name.
    ''' </summary>
    Private Sub ProcessInternalMessages(messageName As String, ByRef missingZones As List(Of String), ByRef allWithInternalMessage As Boolean)
        Dim groups As GroupUtilities.Group() = ProjMan.get_user_groups

        For Each g As GroupUtilities.Group In groups
            If Me.Destination.Contains(g.fakebus) Then
                Dim ZonesInGroup As List(Of String) = g.members
                Dim ZonePlantList As Dictionary(Of String, Tuple(Of String, String)) = New Dictionary(Of String, Tuple(Of String, String))

                Dim updatedZones = ProjMan.UpdatedZones
                If updatedZones IsNot Nothing Then
                    For Each plant As plant.tPLANT In ProjMan.get_plant_list
                        Dim plantName = plant.GetName
                        If updatedZones.ContainsKey(plantName) Then
                            Dim zonesOfPlant = updatedZones(plantName)
                            If zonesOfPlant IsNot Nothing Then
                                For Each element In zonesOfPlant
                                    Dim kvp As KeyValuePair(Of String, String) = CType(element, KeyValuePair(Of String, String))
                                    If Not ZonePlantList.ContainsKey(kvp.Key) Then
                                        ZonePlantList.Add(kvp.Key, Tuple.Create(plantName, kvp.Value))
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If

                Dim matchingZone As List(Of KeyValuePair(Of String, Tuple(Of String, String))) = FindMatchingZone(ZonePlantList, ZonesInGroup)
                For Each zp In matchingZone
                    If (messageName = TranslationExtensions.Localize("Messaggio interno 1") AndAlso Not ZoneHasInternalMessage1(zp.Key)) OrElse
                   (messageName = TranslationExtensions.Localize("Messaggio interno 2") AndAlso Not ZoneHasInternalMessage2(zp.Key)) Then
                        allWithInternalMessage = False
                        ' For example, plant "North" with zone text "5" is recorded as "North -
                        ' 5".
                        missingZones.Add(zp.Value.Item1 & " - " & zp.Value.Item2)
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' When every zone has the message, the row gets a fixed dark color and its entry is renamed to
    ''' msg. Otherwise the row is drawn red and the name is left unchanged.
    ''' </summary>
    Private Sub SetAppearanceForInternalMessage(e As DevExpress.XtraEditors.Popup.LookUpCustomDrawCellArgs, allWithInternalMessage As Boolean, missingZones As List(Of String), index As Integer, msg As String)
        If allWithInternalMessage Then
            e.Appearance.ForeColor = Color.FromArgb(28, 31, 43)
            Me._firstCollection(index).AudioName = msg
        Else
            e.Appearance.ForeColor = Drawing.Color.Red
        End If
    End Sub


    ''' <summary>
    ''' Called at construction and on every culture change to retranslate the three slot captions.
    ''' </summary>
    Public Sub Localize() Implements ILocalizable.Localize
        layFirstMessage.Text = TranslationExtensions.Localize("First Audio")
        laySecondMessage.Text = TranslationExtensions.Localize("Second Audio")
        layThreeMessage.Text = TranslationExtensions.Localize("Third Audio")
    End Sub

    ''' <summary>
    ''' Slot three has no dependent list, so a change there only raises the event.
    ''' </summary>
    Private Sub luThreeMessage_EditValueChanged(sender As Object, e As EventArgs) Handles luThreeMessage.EditValueChanged
        RaiseEvent AudioSelectionChanged(Me, EventArgs.Empty)
    End Sub

    Public Sub EnableEthernetToggle(enabled As Boolean)
        ethernetToggle.Enabled = enabled
    End Sub

    ''' <summary>
    ''' Assigning Checked raises CheckedChanged when the value changes, so this also runs
    ''' ethernetToggle_CheckedChanged.
    ''' </summary>
    Public Sub SetEthernetToggleValue(isOn As Boolean)
        ethernetToggle.Checked = isOn
    End Sub

    ''' <summary>
    ''' Keeps slot one's entry type in step with the toggle. On means CMD_WAV_FILE and off means
    ''' WAVE_FILE, and each rewrite is reported through AudioUpdated.
    ''' </summary>
    Private Sub ethernetToggle_CheckedChanged(sender As Object, e As EventArgs) Handles ethernetToggle.CheckedChanged
        Dim selectedFirstMessage = FirstMessage
        If (selectedFirstMessage IsNot Nothing) Then
            If selectedFirstMessage.AudioType = AudioType.MSG_VA_M2 Then
                ' Turning the toggle off here re-enters this handler, which reaches this same
                ' check and leaves Checked False, so the recursion stops after one level.
                ethernetToggle.Checked = False
                Exit Sub
            End If
            If ethernetToggle.Checked AndAlso selectedFirstMessage IsNot Nothing AndAlso
               selectedFirstMessage.Type <> TranslationExtensions.Localize("Internal message 1") AndAlso selectedFirstMessage.Type <> TranslationExtensions.Localize("Internal message 2") Then
                ' Internal-message entries keep their type when the toggle is turned on.
                selectedFirstMessage.AudioType = AudioType.CMD_WAV_FILE
                RaiseEvent AudioUpdated(selectedFirstMessage)
            ElseIf Not ethernetToggle.Checked AndAlso selectedFirstMessage IsNot Nothing Then
                ' Turning the toggle off reverts the entry to WAVE_FILE, except for MSG_VA_M2 and
                ' MIC_KEY entries.
                If selectedFirstMessage.AudioType <> AudioType.MSG_VA_M2 AndAlso selectedFirstMessage.AudioType <> AudioType.MIC_KEY AndAlso selectedFirstMessage.AudioName IsNot "MIC" Then
                    selectedFirstMessage.AudioType = AudioType.WAVE_FILE
                    RaiseEvent AudioUpdated(selectedFirstMessage)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Decides from the text before ':' whether the destination is a loop. A "GL" prefix, in any
    ''' case, is always a loop. A numeric prefix not starting with "1" is a loop only when plantId
    ''' is 1. For example, "GL3:x" is True, "2:5 Hall" with plantId 1 is True, and "12:5" is False.
    ''' </summary>
    Private Function IsLoop(destination As String, plantId As Integer) As Boolean
        If String.IsNullOrEmpty(destination) Then Return False

        ' Extract the plant prefix from the destination
        Dim split = destination.Split(":"c)(0).Trim()

        ' Check if the prefix starts with "GL" (indicating a Loop destination)
        If split.StartsWith("GL", StringComparison.OrdinalIgnoreCase) Then
            Return True
        End If

        If split.Length > 0 AndAlso Char.IsDigit(split(0)) AndAlso Not split.StartsWith("1") Then
            If plantId = 1 Then
                Return True
            End If
        End If

        ' Default case
        Return False
    End Function

    ''' <summary>
    ''' Only the shown text is translated. EditValue keeps the untranslated value, which is the one
    ''' the Message properties resolve.
    ''' </summary>
    Private Sub luFirstMessage_CustomDisplayText(sender As Object, e As DevExpress.XtraEditors.Controls.CustomDisplayTextEventArgs) Handles luFirstMessage.CustomDisplayText
        ' Traduce il valore visualizzato
        If e.Value IsNot Nothing Then
            e.DisplayText = TranslationExtensions.Localize(e.Value.ToString())
        End If

    End Sub
End Class
