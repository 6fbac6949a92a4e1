Imports TORVEREX.Funzioni
Imports TORVEREX.mml
Imports TORVEREX.zac
Imports TORVEREX
Imports TORVEREX.Types
Imports DevExpress.XtraEditors

''' <summary>
''' Edits one tMML record in a collapsible panel: the constructor hands it to Setup, which fills the
''' toggles, the equalizer and the bus and link header, then keeps a baseline in originalMMl.
''' SaveState copies control values back into meMML and takes a new baseline, and HasUnsavedChanges
''' compares a fresh read of the controls with that baseline. The interface save path writes through
''' ProjMan and raises result with OK, while discard raises it with Cancel. Notes are edited in one
''' popup window and stored in meMML.Notes whenever it closes. Showing or hiding the header pins the
''' height and raises NotifyResize.
''' </summary>
Public Class MusicControl
    Implements InterfaceSettingsControl, ILocalizable, IUnsavedChanges
    Private Sub OnCultureChanged()
        Localize()
    End Sub
    ''' <summary>
    ''' InitializeComponent must run before Setup, which reads and writes the designer controls;
    ''' the node is kept, and a save stores the module under its plant id.
    ''' </summary>
    Sub New(ByVal configMML As tMML, ByVal configZAC As tZAC, node As FocusedNodeInfo)

        ' This call is required by the designer.
        InitializeComponent()
        If node IsNot Nothing Then
            _node = node
        End If

        ' Add any initialization after the InitializeComponent() call.
        Setup(configMML, configZAC)
        ' The designer's Dispose removes this handler; the event is reached through the type, so a
        ' handler left attached would keep the control reachable.
        AddHandler Translator.CultureChanged, AddressOf OnCultureChanged
        AddHandler Me.Disposed, Sub(s, e) RemoveHandler Translator.CultureChanged, AddressOf OnCultureChanged
        Localize()
        ' Only these two project types change the picture; any other type keeps the designer's
        ' empty picture.
        If ProjMan.get_project_info().projectType = ProjectInfoModule.ProjectType.MCS_LDA_BL_SX Then

            musicModulePicture.Image = My.Resources.GlobalResources.MCM2_AN_130
        ElseIf ProjMan.get_project_info().projectType = ProjectInfoModule.ProjectType.MCS_LDA_LP Then
            musicModulePicture.Image = Nothing
            LayoutControlItem3.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        End If

        ' Taken after Setup, so the baseline already holds the slotZac computed there.
        originalMMl = meMML

    End Sub
    Public Sub RevertState() Implements IUnsavedChanges.RevertState
        meMML = originalMMl
    End Sub
    Private meMML As tMML
    Private originalMMl As tMML
    Private meZAC As tZAC

    ''' <summary>
    ''' Builds a new tMML from the listed fields only; any field not listed here keeps its default
    ''' in the result.
    ''' </summary>
    Public Function CopyMML(source As tMML) As tMML
        Return New tMML() With {
            .name = source.name,
            .slotZac = source.slotZac,
            .fakeBus = source.fakeBus,
            .eq_bass = source.eq_bass,
            .eq_treb = source.eq_treb,
            .eq_mid = source.eq_mid,
            .eq_vol = source.eq_vol,
            .out_vol = source.out_vol,
            .integrita_ctrl = source.integrita_ctrl,
            .en_mvl = source.en_mvl,
            .Oid = source.Oid,
            .Notes = source.Notes
        }
    End Function

    ''' <summary>
    ''' Carica e visualizza la configurazione MML nella pagina delle impostazioni MML
    ''' </summary>
    ''' <param name="configMML">la struttura MML da caricare</param>
    ''' <param name="configZAC">la struttura ZAC associata alla struttura MML </param>

    Public Sub Setup(configMML As tMML, configZAC As tZAC)

        meMML = configMML
        meZAC = configZAC

        'carica i controlli della pagina
        LoadControls()

        'carica i controlli equalizzazione
        LoadEqualization()

        'imposta il bottone mml
        Root.CustomHeaderButtons(0).Properties.Checked = meZAC.abilita_box_mml
        Root.CustomHeaderButtons(0).Properties.ImageOptions.SvgImage = If(meZAC.abilita_box_mml, laySvgImages(1), laySvgImages(0))


        ZacInfo2.BusId = meMML.fakeBus
        ZacInfo2.Description = meMML.name

        ' fakeBus needs at least three ':'-separated parts with a numeric third part, or the index
        ' or CInt throws; the third part is then replaced by slot minus one, so "1:2:5" gives
        ' slot 5 and slotZac "1:2:4".
        Dim busParts As String() = meMML.fakeBus.Split(":"c)
        Dim slot As Integer = CInt(busParts(2))
        ' Memorizza la stringa Sourcebus con la terza parte sostituita
        busParts(2) = (slot - 1).ToString()
        meMML.slotZac = String.Join(":", busParts)
        ' Shown as the ZAC name, " : " and slotZac, for example a ZAC named Z gives "Z : 1:2:4".
        ZacInfo2.Link = configZAC.name & " : " & meMML.slotZac
        layEnableMVL.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
    End Sub
    Public Sub LoadControls()

        ' ckCheck is loaded before the MVL rule runs, so integrita_ctrl True with en_mvl False
        ' still ends unchecked and disabled.
        ckCheck.Checked = meMML.integrita_ctrl
        ckEnableMVL.Checked = meMML.en_mvl

        ' Called directly because setting Checked to its current value raises no CheckedChanged,
        ' and the rule must hold after every load.
        EN_MVL_CheckedChanged(Nothing, Nothing)

    End Sub
    Public Sub LoadEqualization()
        Equalizer.Setup(meMML.eq_vol, meMML.eq_bass, meMML.eq_mid, meMML.eq_treb, "Equalizer".Localize, 7)
    End Sub
    ''' <summary>
    ''' Persists nothing by itself: it copies control values into meMML, sets meZAC.en_mml and
    ''' renews the baseline; SaveState_MVALControl adds the ProjMan write.
    ''' </summary>
    Public Sub SaveState()
        'salva l'equalizzazione
        Dim entry As audioBUS = Equalizer.getEQ()
        meMML.name = ZacInfo2.Description
        meMML.integrita_ctrl = ckCheck.Checked
        meMML.en_mvl = ckEnableMVL.Checked
        meMML.eq_bass = entry.bass
        meMML.eq_mid = entry.mid
        meMML.eq_treb = entry.treb
        meMML.eq_vol = entry.vol

        meZAC.en_mml = True

        ' The baseline is a new object from CopyMML, so HasUnsavedChanges compares against the
        ' values saved here.
        originalMMl = CopyMML(meMML)
    End Sub

    ''' <summary>
    ''' Visits only the direct children of group, matches names with a case-sensitive prefix test
    ''' and applies state to every match.
    ''' </summary>
    Public Sub dis_en(ByVal keyName As String, ByVal group As Control, ByVal state As Boolean)
        For Each child As Control In group.Controls
            If child.Name.StartsWith(keyName) Then child.Enabled = state
        Next

    End Sub
    Public Function GetMML() As tMML
        Return meMML
    End Function

    ''' <summary>
    ''' Turning MVL off clears and disables ckCheck; turning it on only re-enables it and does not
    ''' restore an earlier check.
    ''' </summary>
    Private Sub EN_MVL_CheckedChanged(sender As Object, e As EventArgs) Handles ckEnableMVL.CheckedChanged
        If ckEnableMVL.Checked = False Then
            ckCheck.Checked = False
            ckCheck.Enabled = False
        Else
            ckCheck.Enabled = True
        End If
    End Sub
    Private Sub Root_CustomButtonChecked(sender As Object, e As DevExpress.XtraBars.Docking2010.BaseButtonEventArgs) Handles Root.CustomButtonChecked
        ' Only the header button at visible index 0 reacts; checking brings back the expand button
        ' but does not change Expanded.
        If e.Button.Properties.VisibleIndex = 0 Then
            Root.ExpandButtonVisible = True
            e.Button.Properties.ImageOptions.SvgImage = laySvgImages(1)

        End If
    End Sub

    ''' <summary>
    ''' Unchecking collapses Root and hides its expand button, so the group stays closed until the
    ''' button is checked again.
    ''' </summary>
    Private Sub Root_CustomButtonUnChecked(sender As Object, e As DevExpress.XtraBars.Docking2010.BaseButtonEventArgs) Handles Root.CustomButtonUnchecked
        If e.Button.Properties.VisibleIndex = 0 Then
            Root.Expanded = False
            Root.ExpandButtonVisible = False
            e.Button.Properties.ImageOptions.SvgImage = laySvgImages(0)
        End If
    End Sub
    ''' <summary>
    ''' Raised with OK after a save and Cancel on discard, carrying the current meMML, meZAC and
    ''' _node.
    ''' </summary>
    Public Event result(ByVal dr As System.Windows.Forms.DialogResult, ByVal mml As tMML, ByVal zac As tZAC, ByVal node As FocusedNodeInfo)

    ''' <summary>
    ''' Setting minimum and maximum to the same value pins the height: 200 when shown, 35 when
    ''' hidden; NotifyResize passes that height to the host.
    ''' </summary>
    Private Sub Root_Shown(sender As Object, e As EventArgs) Handles Root.Shown
        SuspendLayout()
        MaximumSize = New Drawing.Size(width:=0, height:=200)
        MinimumSize = New Drawing.Size(width:=0, height:=200)
        RaiseEvent NotifyResize(200)
        ResumeLayout()
    End Sub
    Private Sub Root_Hidden(sender As Object, e As EventArgs) Handles Root.Hidden
        MinimumSize = New Drawing.Size(width:=0, height:=35)
        MaximumSize = New Drawing.Size(width:=0, height:=35)
        RaiseEvent NotifyResize(35)
    End Sub
    ''' <summary>
    ''' SaveState runs first so meMML holds the control values before save_mml writes it under
    ''' _node.PlantId and result reports it.
    ''' </summary>
    Private Sub SaveState_MVALControl() Implements InterfaceSettingsControl.SaveState
        SaveState()
        ProjMan.save_mml(_node.PlantId, meMML)
        RaiseEvent result(Windows.Forms.DialogResult.OK, meMML, meZAC, _node)
    End Sub


    ''' <summary>
    ''' Control values are not read back, so meMML carries what it held after the last SaveState or
    ''' HasUnsavedChanges read.
    ''' </summary>
    Public Sub DiscardState() Implements InterfaceSettingsControl.DiscardState
        RaiseEvent result(Windows.Forms.DialogResult.Cancel, meMML, meZAC, _node)
    End Sub
    Public Sub Localize() Implements ILocalizable.Localize
        ckEnableMVL.Text = "Enable MVL".Localize
        ckCheck.Text = "Integrity check".Localize


        LayoutControlGroupAudio.Text = "Audio".Localize
    End Sub
    Public Event NotifyResize As Action(Of Integer)
    Private _node As FocusedNodeInfo

    Private Sub MusicControl_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Stops users from rearranging the layout at run time.
        Me.LayoutControl1.AllowCustomization = False
    End Sub

    ''' <summary>
    ''' gestore click nota
    ''' </summary>
    Private Sub NoteAdd_Click(sender As Object, e As EventArgs) Handles AddNote.Click
        Dim popupForm As XtraForm
        Dim notebookCtrl As NotebookControl

        ' NoteManager.PopupForm holds the open popup; a live one is focused instead of opening a
        ' second.
        If NoteManager.PopupForm IsNot Nothing AndAlso Not NoteManager.PopupForm.IsDisposed Then
            NoteManager.PopupForm.Focus()
            Exit Sub
        End If

        ' 460 is the 450 pixel width plus a 10 pixel margin, placing the window at the top right
        ' of the primary working area.
        popupForm = New XtraForm With {
            .Text = "Notebook",
            .Size = New Size(450, 250),
            .StartPosition = FormStartPosition.Manual,
            .Location = New Point(Screen.PrimaryScreen.WorkingArea.Width - 460, 10),
            .FormBorderStyle = FormBorderStyle.Sizable,
            .MaximizeBox = False,
            .TopMost = True,
            .ShowIcon = False
        }

        notebookCtrl = New NotebookControl With {.Dock = DockStyle.Fill}

        If Not String.IsNullOrEmpty(meMML.Notes) Then
            notebookCtrl.NotesText = meMML.Notes
        End If

        popupForm.Controls.Add(notebookCtrl)

        ' Close then triggers FormClosing, which stores the same text a second time.
        AddHandler notebookCtrl.SaveClicked, Sub(notesText As String)
                                                 meMML.Notes = notesText
                                                 SaveNoteState(notesText)
                                                 popupForm.Close()
                                             End Sub

        ' The editor text is restored before closing because FormClosing saves whatever the editor
        ' holds.
        AddHandler notebookCtrl.DiscardClicked, Sub()
                                                    notebookCtrl.NotesText = meMML.Notes
                                                    popupForm.Close()
                                                End Sub

        ' Only empties the editor; the empty text is stored when the window closes.
        AddHandler notebookCtrl.ClearClicked, Sub()
                                                  notebookCtrl.NotesText = String.Empty
                                              End Sub
        ' Every close path, including save, discard, deactivation and the close box, passes here,
        ' so editor text is kept on close.
        AddHandler popupForm.FormClosing, Sub(sender2, e2)
                                              SaveNoteState(notebookCtrl.NotesText)
                                          End Sub

        ' Clearing the slot lets the next click open a new window.
        AddHandler popupForm.FormClosed, Sub(sender2, e2)
                                             NoteManager.PopupForm = Nothing
                                         End Sub

        ' Quando il form perde il focus, ne viene chiusa la finestra dopo un breve ritardo
        AddHandler popupForm.Deactivate, Sub(sender2, e2)

                                             ' Each deactivation starts its own 100 ms timer that
                                             ' stops and disposes itself; the IsDisposed check
                                             ' covers a window already closed another way.
                                             Dim t As Timer = New Timer() With {.Interval = 100}
                                             AddHandler t.Tick, Sub()
                                                                    t.Stop()
                                                                    t.Dispose()
                                                                    If popupForm IsNot Nothing AndAlso Not popupForm.IsDisposed Then
                                                                        popupForm.Close()
                                                                    End If
                                                                End Sub
                                             t.Start()
                                         End Sub

        NoteManager.ShowPopup(popupForm)
    End Sub

    ''' <summary>
    ''' Reading this property writes the control values into meMML, so GetMML afterwards returns
    ''' them; Notes are not refreshed here because the popup stores them on close.
    ''' </summary>
    Public ReadOnly Property HasUnsavedChanges As Boolean Implements IUnsavedChanges.HasUnsavedChanges
        Get
            ' Get current state from UI controls
            Dim entry As audioBUS = Equalizer.getEQ()
            meMML.name = ZacInfo2.Description
            meMML.integrita_ctrl = ckCheck.Checked
            meMML.en_mvl = ckEnableMVL.Checked
            meMML.eq_bass = entry.bass
            meMML.eq_mid = entry.mid
            meMML.eq_treb = entry.treb
            meMML.eq_vol = entry.vol

            ' Use comparer to check for changes
            Return Not MMLComparer.AreEqual(meMML, originalMMl)
        End Get
    End Property

    ''' <summary>
    ''' Save note state
    ''' </summary>
    Private Sub SaveNoteState(notes As String)
        Me.meMML.Notes = notes
    End Sub

End Class
