Imports System.Drawing
Imports System.Linq
Imports System.Windows.Forms
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraLayout
Imports DevExpress.XtraLayout.Utils
Imports TORVEREX
Imports TORVEREX.slu

''' <summary>
''' Edits one main-unit record (tSLU) in a settings panel. The constructor loads the record into the
''' check boxes, the name box and the input-level equalizer, and the Load handler then selects the
''' terminal mode, builds the two contact-input editors and takes a snapshot. saveState gathers
''' every editor back into the working record, packs terminal mode and PMS544 number into one
''' integer, hands the record to Funzioni.ProjMan.UpdateEv6z and refreshes the snapshot.
''' HasUnsavedChanges builds the same record without storing it and compares it with the snapshot,
''' and RevertState pushes the snapshot back. The two contact-input editors sit in
''' LayoutControlGroupInputs at item positions 0 and 1, and several methods read them by those
''' positions, so update_buttons must have run before those methods are called.
''' </summary>
Public Class Ev6zControl
    Implements InterfaceSettingsControl, ILocalizable, IUnsavedChanges

    ''' <summary>
    ''' Raised with OK by saveState after the record is stored and with Cancel by DiscardState; both
    ''' pass the working record and the node given to the constructor.
    ''' </summary>
    Public Event result(dr As DialogResult, slu As TORVEREX.SluDevice.SluRecord, node As FocusedNodeInfo)

    Private _disposing As Boolean
    ''' <summary>
    ''' Working record edited by this panel; the constructor points it at the record passed in.
    ''' </summary>
    Private meSLU As New tSLU
    ''' <summary>
    ''' Snapshot of the last loaded or saved state, taken in Load and after each save; RevertState
    ''' restores it and HasUnsavedChanges compares against it.
    ''' </summary>
    Private OriginalSLUState As New tSLU
    Private aggiungi_zac As Boolean
    Private aggiungi_mml As Boolean
    Private _node As FocusedNodeInfo

    ''' <summary>
    ''' Bounds of the PMS544 number list: the constructor fills the numbers 1 to 16 at list indices
    ''' 0 to 15.
    ''' </summary>
    Private Const MaximumPMS544 As Integer = 16
    Private Const MinimumPMS544 As Integer = 1
    Private _plantId As Integer

    Public Sub New(cfgSLU As tSLU, plantId As Integer, Optional node As FocusedNodeInfo = Nothing)

        InitializeComponent()

        ' Captions are set before the culture handler is attached; later culture changes re-run
        ' Localize through OnCultureChanged.
        Localize()

        _node = node
        _plantId = plantId

        ' Dispose removes this handler and the NotifyResize one, so the shared Translator event
        ' stops referencing the panel once it is disposed.
        AddHandler Translator.CultureChanged, AddressOf OnCultureChanged
        AddHandler Me.Disposed, Sub(s, e) RemoveHandler Translator.CultureChanged, AddressOf OnCultureChanged

        AddHandler InputEquilizer1.NotifyResize, AddressOf OnNotifyResize

        ' The list must be filled before selectTerminalSettings runs in Load, since that method
        ' selects entries by index.
        For i As Integer = MinimumPMS544 To MaximumPMS544
            cmbPMS544.Properties.Items.Add(i)
        Next

        meSLU = cfgSLU

        'FAI SETUP
        ckGpi.Checked = meSLU.checkGPI
        CkSmartVolume.Checked = meSLU.LPSmartVolume
        aggiungi_zac = False
        aggiungi_mml = False

        InputEquilizer1.Setup(meSLU)

        lblName.Text = cfgSLU.name

        slotDEL.Enabled = True
        slotZACA.Enabled = True
        slotZACAB.Enabled = True
        slotMML.Enabled = True
        ' Only DAC projects show the unit picture; PAC projects hide its layout item, and other
        ' project types leave the picture empty.
        If Funzioni.ProjMan.get_project_info().projectType = ProjectInfoModule.ProjectType.DAC Then
            Ev6Picture.Image = My.Resources.GlobalResources.EV6
        Else
            If Funzioni.ProjMan.get_project_info().projectType = ProjectInfoModule.ProjectType.PAC Then
                Ev6Picture.Image = Nothing
                LayoutControlItem1.Visibility = LayoutVisibility.Never
            End If
        End If

        Ev6Picture.SizeMode = PictureBoxSizeMode.StretchImage
        Ev6Picture.Width = 200
        Ev6Picture.Height = 150
    End Sub

    ''' <summary>
    ''' Restores a copy of the snapshot rather than the snapshot itself, then stores it through
    ''' ProjMan under the plant given to the constructor.
    ''' </summary>
    Public Sub RevertState() Implements IUnsavedChanges.RevertState
        meSLU = CopytSLU(OriginalSLUState)
        Funzioni.ProjMan.UpdateEv6z(meSLU, _plantId)
    End Sub

    Private Sub OnCultureChanged()
        Localize()
    End Sub

    ''' <summary>
    ''' Builds a new record field by field, cloning the two Hashtables so the copy has its own
    ''' tables (Hashtable.Clone is shallow, so the stored values stay shared). A field added to tSLU
    ''' but not copied here is missed by both the snapshot and the unsaved-changes check.
    ''' </summary>
    Private Function CopytSLU(source As tSLU) As tSLU
        Dim slu As New tSLU
        slu.id = source.id
        slu.name = source.name
        slu.bus = source.bus
        slu.slot = CType(source.slot.Clone(), Hashtable)
        slu.KeyboardAudio = source.KeyboardAudio
        slu.AuxAudio = source.AuxAudio
        slu.hasBCK = source.hasBCK
        slu.hasSHR = source.hasSHR
        slu.MultiZoneContactInput1 = source.MultiZoneContactInput1
        slu.MultiZoneContactInput2 = source.MultiZoneContactInput2
        slu.mmsg_zone1 = source.mmsg_zone1
        slu.mmsg_zone2 = source.mmsg_zone2
        slu.Keyboards = CType(source.Keyboards.Clone(), Hashtable)
        slu.xPOS = source.xPOS
        slu.yPOS = source.yPOS
        slu.SecondAuxAudio = source.SecondAuxAudio
        slu.slu_loop_id = source.slu_loop_id
        slu.terminal_mode = source.terminal_mode
        slu.CountryVersion = source.CountryVersion
        slu.low_power_test_period = source.low_power_test_period
        slu.low_power_test_duration = source.low_power_test_duration
        slu.manual_msg = source.manual_msg
        slu.manual_msg_time = source.manual_msg_time
        slu.checkGPI = source.checkGPI
        slu.LPSmartVolume = source.LPSmartVolume
        slu.oid = source.oid
        slu.Notes = source.Notes

        ' When the source input has a pack name it is copied directly; otherwise the input is read
        ' back from the live editor at layout position 0, which requires update_buttons to have
        ' added it.
        If (source.ContactInput1.exPack.name IsNot Nothing) Then
            slu.ContactInput1 = ComponentComparer.CopyGpi(source.ContactInput1)
        Else
            CType(CType(LayoutControlGroupInputs.Items(0), DevExpress.XtraLayout.LayoutControlItem).Control, SettingSingleInput).getPack()
            slu.ContactInput1 = CType(CType(LayoutControlGroupInputs.Items(0), DevExpress.XtraLayout.LayoutControlItem).Control, SettingSingleInput).getGPI()
        End If

        ' Same rule for the second input, read from the editor at layout position 1.
        If (source.ContactInput2.exPack.name IsNot Nothing) Then
            slu.ContactInput2 = ComponentComparer.CopyGpi(source.ContactInput2)
        Else
            CType(CType(LayoutControlGroupInputs.Items(1), DevExpress.XtraLayout.LayoutControlItem).Control, SettingSingleInput).getPack()
            slu.ContactInput2 = CType(CType(LayoutControlGroupInputs.Items(1), DevExpress.XtraLayout.LayoutControlItem).Control, SettingSingleInput).getGPI()
        End If

        Return slu
    End Function

    ''' <summary>
    ''' Dispose sets _disposing before removing this handler, so a notification that arrives during
    ''' teardown returns here without touching the layout.
    ''' </summary>
    Private Sub OnNotifyResize(obj As Integer)
        If IsDisposed OrElse _disposing OrElse layInputEquilizer Is Nothing OrElse Root Is Nothing Then
            Return
        End If
    End Sub

    ''' <summary>
    ''' Reads terminal_mode as a packed value: the low three bits (mode And 7) choose which of the
    ''' four list entries is checked, and for entries 2 and 3 the bits above hold the PMS544 number.
    ''' Example: 42 And 7 = 2 checks entry 2, and 42 &gt;&gt; 3 = 5 gives list index 4, which holds
    ''' the number 5.
    ''' </summary>
    Public Sub selectTerminalSettings()
        ' Sup DIAC
        If (Convert.ToUInt16(meSLU.terminal_mode) And &H7) = 0 Then
            Me.clbTermianlSettings.Items(0).CheckState = CheckState.Checked
            'Sup PMS
        ElseIf (Convert.ToUInt16(meSLU.terminal_mode) And &H7) = 1 Then
            Me.clbTermianlSettings.Items(1).CheckState = CheckState.Checked
            'UPS
        ElseIf (Convert.ToUInt16(meSLU.terminal_mode) And &H7) = 2 Then
            Me.clbTermianlSettings.Items(2).CheckState = CheckState.Checked
            ' An index below 1 selects the first entry and one above 16 selects the last; modes 0
            ' and 1 leave the combo untouched.
            Dim index As Integer = CInt(CUShort((Convert.ToUInt16(meSLU.terminal_mode) >> 3)) - 1)
            If index < 1 Then
                cmbPMS544.SelectedIndex = 0
            ElseIf index > MaximumPMS544 Then
                cmbPMS544.SelectedIndex = 15
            Else
                cmbPMS544.SelectedIndex = index
            End If
        ElseIf (Convert.ToUInt16(meSLU.terminal_mode) And &H7) = 3 Then
            Me.clbTermianlSettings.Items(3).CheckState = CheckState.Checked
            Dim index As Integer = CInt(CUShort((Convert.ToUInt16(meSLU.terminal_mode) >> 3)) - 1)
            If index < 1 Then
                cmbPMS544.SelectedIndex = 0
            ElseIf index > MaximumPMS544 Then
                cmbPMS544.SelectedIndex = 15
            Else
                cmbPMS544.SelectedIndex = index
            End If
        End If

        ' The number box is shown only when entry 2 or 3 is checked; this reads the first checked
        ' index, so one entry must be checked when it runs.
        layPMS544.Visibility = If(clbTermianlSettings.CheckedIndices(0) > 1, LayoutVisibility.Always, LayoutVisibility.Never)
    End Sub

    ''' <summary>
    ''' Writes every editor back into meSLU and stores it. The snapshot is taken only after
    ''' UpdateEv6z, so HasUnsavedChanges reads false afterwards, and listeners of result receive the
    ''' stored record.
    ''' </summary>
    Public Sub saveState()
        SaveNoteState(meSLU.Notes)

        meSLU.AuxAudio.en = True
        ' Equalizer positions 0, 1 and 2 map to aux, aux2 and kbd; HasUnsavedChanges uses the same
        ' mapping.
        meSLU.AuxAudio = InputEquilizer1.Value(0)

        meSLU.SecondAuxAudio.en = True
        meSLU.SecondAuxAudio = InputEquilizer1.Value(1)

        ' The bus is always written as "1:1:1", whatever it held before.
        meSLU.bus = "1:1:1"

        meSLU.KeyboardAudio.en = True
        meSLU.KeyboardAudio = InputEquilizer1.Value(2)

        meSLU.hasBCK = ckSpare.Checked
        meSLU.hasSHR = ckShare.Checked
        ' This name is replaced further down by the name box text, or by "MAIN Unit" when the box
        ' is empty.
        meSLU.name = "Main Unit"
        ' saveGPI validates each contact-input editor and saves its output state before reading
        ' its configuration.
        meSLU.ContactInput1 = saveGPI(0)
        meSLU.ContactInput2 = saveGPI(1)
        meSLU.checkGPI = ckGpi.Checked
        meSLU.LPSmartVolume = CkSmartVolume.Checked

        ' Inverse of selectTerminalSettings: the PMS544 number is shifted left by 3 and the entry
        ' index is added. Example: entry 3 with number 5 gives 40 + 3 = 43. If no entry is
        ' checked, terminal_mode keeps its previous value.
        If Me.clbTermianlSettings.Items(0).CheckState = CheckState.Checked Then
            meSLU.terminal_mode = 0
        ElseIf Me.clbTermianlSettings.Items(1).CheckState = CheckState.Checked Then
            meSLU.terminal_mode = 1
        ElseIf Me.clbTermianlSettings.Items(2).CheckState = CheckState.Checked Then
            meSLU.terminal_mode = Convert.ToInt32(Convert.ToUInt16(cmbPMS544.SelectedItem) << 3)
            meSLU.terminal_mode += 2
        ElseIf Me.clbTermianlSettings.Items(3).CheckState = CheckState.Checked Then
            meSLU.terminal_mode = Convert.ToInt32(Convert.ToUInt16(cmbPMS544.SelectedItem) << 3)
            meSLU.terminal_mode += 3
        End If


        ' An empty name is stored as "MAIN Unit" and a warning is shown; the name box accepts at
        ' most 10 characters.
        If lblName.Text = "" Then
            meSLU.name = "MAIN Unit"
            AlertHelper.Show("warning", "Ethernet File Audio".Localize, True, False)
        Else
            meSLU.name = lblName.Text
        End If

        Funzioni.ProjMan.UpdateEv6z(meSLU, _plantId)

        ' New snapshot, so a later RevertState returns to this save rather than to the state first
        ' loaded.
        OriginalSLUState = CopytSLU(meSLU)

        RaiseEvent result(DialogResult.OK, Me.meSLU, _node)

    End Sub

    Private Sub InterfaceSettingsControl_SaveState() Implements InterfaceSettingsControl.SaveState
        saveState()
    End Sub


    ''' <summary>
    ''' Leaves meSLU and the stored project unchanged and only tells listeners the edit was
    ''' cancelled.
    ''' </summary>
    Public Sub DiscardState() Implements InterfaceSettingsControl.DiscardState
        RaiseEvent result(DialogResult.Cancel, Me.meSLU, _node)
    End Sub

    ''' <summary>
    ''' Handles both check and selection changes, so the number box follows whichever entry ends up
    ''' checked. A number box shown with no number chosen takes the first one, which is stored.
    ''' </summary>
    Private Sub clbTermianlSettings_CheckMemberChanged(sender As Object, e As EventArgs) Handles clbTermianlSettings.ItemCheck, clbTermianlSettings.SelectedIndexChanged
        layPMS544.Visibility = If(clbTermianlSettings.CheckedIndices.Count > 0 AndAlso clbTermianlSettings.CheckedIndices(0) > 1, LayoutVisibility.Always, LayoutVisibility.Never)
        If layPMS544.Visibility = LayoutVisibility.Always AndAlso cmbPMS544.SelectedIndex < 0 Then cmbPMS544.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' The shared-amplifier option is only available while the spare is enabled, and turning the
    ''' spare off also clears it.
    ''' </summary>
    Private Sub ckSpare_CheckStateChanged(sender As Object, e As EventArgs) Handles ckSpare.CheckStateChanged
        ckShare.Enabled = ckSpare.Checked
        If Not ckSpare.Checked Then
            ckShare.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the two 50% columns and adds one SettingSingleInput per contact input, the first at
    ''' column 0 and then the second at column 1. That add order fixes layout positions 0 and 1,
    ''' which CopytSLU, saveGPI, UpdateContactOutput and HasUnsavedChanges index directly.
    ''' </summary>
    Public Sub update_buttons()

        LayoutControlGroupInputs.OptionsTableLayoutGroup.ColumnDefinitions.Clear()

        Dim columnDefinition1 As New ColumnDefinition()
        Dim columnDefinition2 As New ColumnDefinition()

        columnDefinition1.SizeType = SizeType.Percent
        columnDefinition1.Width = 50
        columnDefinition2.SizeType = SizeType.Percent
        columnDefinition2.Width = 50

        LayoutControlGroupInputs.OptionsTableLayoutGroup.ColumnDefinitions.AddRange(New ColumnDefinition() {columnDefinition1, columnDefinition2})

        Dim item1 As New DevExpress.XtraLayout.LayoutControlItem
        item1.Name = "layoutControlInput1"
        item1.TextVisible = False

        Dim GpiFirst As New SettingSingleInput
        GpiFirst.Name = "controlInput_1"
        GpiFirst.Setup(Me.meSLU.oid, Me.meSLU.ContactInput1, 1, True, False, 0, False)
        item1.Control = GpiFirst

        item1.OptionsTableLayoutItem.ColumnIndex = 0
        item1.OptionsTableLayoutItem.RowIndex = 0

        ' Storing the ContactOutput in a WithEvents field connects its LocalMiuSelected event to
        ' UpdateContactOutput.
        _contactOutput1 = GpiFirst.ContactOutput

        Me.LayoutControlGroupInputs.AddItem(item1)
        AddHandler GpiFirst.NotifyExpanded, AddressOf OnNotifyExpanded

        Dim item2 As New DevExpress.XtraLayout.LayoutControlItem
        item2.Name = "layoutControlInput2"
        item2.TextVisible = False

        Dim Gpi2 As New SettingSingleInput
        Gpi2.Name = "controlInput_2"
        Gpi2.Setup(Me.meSLU.oid, Me.meSLU.ContactInput2, 2, True, False, 0, False)
        item2.Control = Gpi2

        _contactOutput2 = Gpi2.ContactOutput

        item2.OptionsTableLayoutItem.ColumnIndex = 1
        item2.OptionsTableLayoutItem.RowIndex = 0

        Me.LayoutControlGroupInputs.AddItem(item2)
        AddHandler Gpi2.NotifyExpanded, AddressOf OnNotifyExpanded

    End Sub


    ''' <summary>
    ''' Holds the index from the previous NotifyExpanded call; each call moves it into previousIndex
    ''' and stores the new index.
    ''' </summary>
    Private _lastIndex As Object = 0
    Private Sub OnNotifyExpanded(customIndex As Integer)
        Dim previousIndex As Integer = 0
        previousIndex = _lastIndex
        _lastIndex = customIndex

        ' A value of -1 skips the scan over the input editors and the refresh.
        If Not _lastIndex = -1 Then
            Dim y As Object = 0

            Dim itemIn1 As SettingSingleInput


            For Each controlItemLayout In Me.LayoutControlGroupInputs.Items
                If TypeOf controlItemLayout Is DevExpress.XtraLayout.LayoutControlItem Then

                    itemIn1 = CType(CType(controlItemLayout, DevExpress.XtraLayout.LayoutControlItem).Control, SettingSingleInput)
                    If itemIn1.Name.Contains(previousIndex + 1) = False Then
                        itemIn1.Name.Contains(customIndex + 1)
                    End If
                    If itemIn1.Name.Contains(customIndex) Then
                        y = itemIn1.Location.Y + 30
                    End If
                End If
            Next
            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Returns the editor's configuration only when its Validate passes; otherwise rtnGpio is
    ''' returned without being assigned.
    ''' </summary>
    Public Function saveGPI(index As Integer) As TORVEREX.Types.gpiconf

        Dim rtnGpio As TORVEREX.Types.gpiconf
        Dim object1 As SettingSingleInput
        object1 = CType(CType(LayoutControlGroupInputs.Items(index), DevExpress.XtraLayout.LayoutControlItem).Control, SettingSingleInput)

        If object1.Validate Then
            object1.ContactOutput.SaveState()
            rtnGpio = object1.getGPI
        End If


        Return rtnGpio
    End Function

    Private WithEvents _contactOutput1 As ContactOutput
    Private WithEvents _contactOutput2 As ContactOutput

    ''' <summary>
    ''' When either input selects local MIU units, the same list goes to both inputs' outputs, so
    ''' the two stay in step.
    ''' </summary>
    Private Sub UpdateContactOutput(mius As List(Of MiuModule.MiuBus)) Handles _contactOutput1.LocalMiuSelected, _contactOutput2.LocalMiuSelected
        Dim object1 As SettingSingleInput = CType(CType(LayoutControlGroupInputs.Items(0), DevExpress.XtraLayout.LayoutControlItem).Control, SettingSingleInput)
        Dim object2 As SettingSingleInput = CType(CType(LayoutControlGroupInputs.Items(1), DevExpress.XtraLayout.LayoutControlItem).Control, SettingSingleInput)

        object1.ContactOutput.LocalMiuSelectedList = mius
        object2.ContactOutput.LocalMiuSelectedList = mius
    End Sub

    ''' <summary>
    ''' The terminal mode needs the PMS544 list that the constructor filled, and the snapshot needs
    ''' the input editors added by update_buttons, because CopytSLU may read them.
    ''' </summary>
    Private Sub Ev6zControl_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Setting ckSpare fires its handler, which enables or disables ckShare before ckShare's
        ' value is set.
        ckSpare.Checked = meSLU.hasBCK
        ckShare.Checked = meSLU.hasSHR

        LayoutControl1.AllowCustomization = False
        selectTerminalSettings()

        update_buttons()

        OriginalSLUState = CopytSLU(meSLU)
    End Sub

    ''' <summary>
    ''' Called from the constructor and on every Translator.CultureChanged; only the first
    ''' terminal-mode entry gets a translated caption.
    ''' </summary>
    Public Sub Localize() Implements ILocalizable.Localize
        Me.layMatrixName.Text = "Matrix name".Localize
        Me.layPMS544.Text = "PMS544 number".Localize
        Me.LayoutControlItem8.Text = "Terminal Settings".Localize

        Me.ckShare.Text = "Use shared amplifier".Localize
        Me.ckGpi.Text = "Playback message after speaker".Localize
        Me.ckSpare.Text = "Enable Spare amplifier".Localize

        Me.ckShare.Text = "Use shared amplifier".Localize
        Me.CkSmartVolume.Text = "Smart battery volume".Localize
        Me.clbTermianlSettings.Items(0).Description = "Supervisor".Localize
    End Sub

    ''' <summary>
    ''' Only one notes window exists at a time, tracked in NoteManager.PopupForm; a second click
    ''' focuses the window already open.
    ''' </summary>
    Private Sub NoteAdd_Click(sender As Object, e As EventArgs) Handles AddNote.Click
        If NoteManager.PopupForm IsNot Nothing AndAlso Not NoteManager.PopupForm.IsDisposed Then
            NoteManager.PopupForm.Focus()
            Return
        End If


        ' Placed 10 pixels from the top-right corner of the primary screen's working area; on a
        ' working area 1920 pixels wide, x = 1920 - 450 - 10 = 1460.
        Dim popupForm = New XtraForm With {.Text = "Notebook", .Size = New Size(450, 250), .StartPosition = FormStartPosition.Manual}
        popupForm.Location = New Point(Screen.PrimaryScreen.WorkingArea.Width - popupForm.Width - 10, 10)
        popupForm.FormBorderStyle = FormBorderStyle.Sizable
        popupForm.MaximizeBox = False
        popupForm.TopMost = True
        popupForm.ShowIcon = False

        Dim noteControl = New NotebookControl With {.Dock = DockStyle.Fill}
        If Not String.IsNullOrEmpty(meSLU.Notes) Then
            noteControl.NotesText = meSLU.Notes
        End If

        ' Save, Discard and the window's own closing all end in SaveNoteState, so the notes change
        ' only in meSLU and reach the project on the next saveState.
        AddHandler noteControl.SaveClicked, Sub(notesText)
                                                meSLU.Notes = notesText
                                                SaveNoteState(notesText)
                                                popupForm.Close()
                                            End Sub
        ' Discard first resets the text, so the FormClosing handler below writes back the
        ' unchanged notes.
        AddHandler noteControl.DiscardClicked, Sub()
                                                   noteControl.NotesText = meSLU.Notes
                                                   popupForm.Close()

                                               End Sub
        ' Clear only empties the box; the empty text is kept once the window closes, through
        ' FormClosing.
        AddHandler noteControl.ClearClicked, Sub()
                                                 noteControl.NotesText = String.Empty
                                             End Sub
        popupForm.Controls.Add(noteControl)

        AddHandler popupForm.FormClosing, Sub()
                                              SaveNoteState(noteControl.NotesText)
                                          End Sub
        ' Clearing the tracker lets the next click build a new window.
        AddHandler popupForm.FormClosed, Sub()
                                             NoteManager.PopupForm = Nothing
                                         End Sub

        ' Losing focus closes the window after 100 ms. The timer stops and disposes itself on its
        ' first tick, and it checks that the form still exists, because the form may already be
        ' closed.
        AddHandler popupForm.Deactivate, Sub(sender2 As Object, e2 As EventArgs)
                                             Dim timer = New Timer With {.Interval = 100}

                                             AddHandler timer.Tick, Sub()
                                                                        timer.Stop()
                                                                        timer.Dispose()
                                                                        If popupForm IsNot Nothing AndAlso Not popupForm.IsDisposed Then
                                                                            popupForm.Close()
                                                                        End If

                                                                    End Sub
                                             timer.Start()
                                         End Sub
        NoteManager.ShowPopup(popupForm)
    End Sub

    ''' <summary>
    ''' Builds the record that saveState would store, without storing it, and compares it with the
    ''' snapshot through SluHelper.AreEqual. Every field saveState writes must be built the same way
    ''' here, or changes to that field go unnoticed.
    ''' </summary>
    Public ReadOnly Property HasUnsavedChanges As Boolean Implements IUnsavedChanges.HasUnsavedChanges

        Get

            ' The notes window edits meSLU.Notes directly, so the notes reach tempSLU through the
            ' copy below.
            SaveNoteState(meSLU.Notes)
            'crea uno slu temporaneo
            Dim tempSLU As TORVEREX.SluDevice.SluRecord

            tempSLU = New TORVEREX.SluDevice.SluRecord()
            tempSLU = CopytSLU(Me.meSLU)

            tempSLU.AuxAudio.en = True
            tempSLU.AuxAudio = InputEquilizer1.Value(0)

            tempSLU.SecondAuxAudio.en = True
            tempSLU.SecondAuxAudio = InputEquilizer1.Value(1)

            tempSLU.bus = "1:1:1"

            tempSLU.KeyboardAudio.en = True
            tempSLU.KeyboardAudio = InputEquilizer1.Value(2)

            tempSLU.hasBCK = ckSpare.Checked
            tempSLU.hasSHR = ckShare.Checked
            tempSLU.name = "Main Unit"

            Dim objectInput1 As SettingSingleInput

            objectInput1 = CType(CType(LayoutControlGroupInputs.Items(0), DevExpress.XtraLayout.LayoutControlItem).Control, SettingSingleInput)
            tempSLU.ContactInput1.exPack.payload = objectInput1.getPack()
            tempSLU.ContactInput1 = objectInput1.getGPI()

            Dim objectInput2 As SettingSingleInput

            objectInput2 = CType(CType(LayoutControlGroupInputs.Items(1), DevExpress.XtraLayout.LayoutControlItem).Control, SettingSingleInput)
            tempSLU.ContactInput2.exPack.payload = objectInput2.getPack()
            tempSLU.checkGPI = ckGpi.Checked
            tempSLU.LPSmartVolume = CkSmartVolume.Checked

            tempSLU.ContactInput2 = objectInput2.getGPI()


            ' Same encoding as saveState; for example, entry 2 with number 1 gives 8 + 2 = 10.
            If Me.clbTermianlSettings.Items(0).CheckState = CheckState.Checked Then
                tempSLU.terminal_mode = 0
            ElseIf Me.clbTermianlSettings.Items(1).CheckState = CheckState.Checked Then
                tempSLU.terminal_mode = 1
            ElseIf Me.clbTermianlSettings.Items(2).CheckState = CheckState.Checked Then
                tempSLU.terminal_mode = Convert.ToInt32(Convert.ToUInt16(cmbPMS544.SelectedItem) << 3)
                tempSLU.terminal_mode += 2
            ElseIf Me.clbTermianlSettings.Items(3).CheckState = CheckState.Checked Then
                tempSLU.terminal_mode = Convert.ToInt32(Convert.ToUInt16(cmbPMS544.SelectedItem) << 3)
                tempSLU.terminal_mode += 3
            End If


            ' As in saveState, an empty name shows the warning, here on every read of this
            ' property.
            If lblName.Text = "" Then
                tempSLU.name = "MAIN Unit"
                AlertHelper.Show("warning", "Ethernet File Audio".Localize, True, False)
            Else
                tempSLU.name = lblName.Text
            End If

            Return Not SluHelper.AreEqual(tempSLU, Me.OriginalSLUState)

        End Get
    End Property

    ''' <summary>
    ''' Only updates meSLU.Notes; nothing is stored until saveState runs.
    ''' </summary>
    Private Sub SaveNoteState(notes As String)
        meSLU.Notes = notes
    End Sub

End Class
