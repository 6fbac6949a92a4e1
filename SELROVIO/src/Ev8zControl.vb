Imports DevExpress.XtraBars.Docking2010.Views
Imports DevExpress.XtraEditors
Imports TORVEREX.ecu
Imports TORVEREX.FlyoutMessageHelper
Imports TORVEREX
''' <summary>
''' Settings panel that edits the tECU held in meECU. Edits stay there until saveState sends them to
''' the project, and originalECU is the snapshot that HasUnsavedChanges compares against and
''' RevertState restores from.
''' </summary>
Public Class Ev8zControl
    Implements InterfaceSettingsControl, IUnsavedChanges, ILocalizable
    Dim meECU As tECU = Nothing
    ''' <summary>
    ''' Only hasBCK and Notes are ever copied into this snapshot, so only those two fields can count
    ''' as unsaved changes.
    ''' </summary>
    Dim originalECU As tECU
    Private _node As FocusedNodeInfo

    Public Event result As resultEventHandler
    Public Delegate Sub resultEventHandler(ByVal dr As DialogResult, ByVal slu As tECU, ByVal node As FocusedNodeInfo)

    ''' <summary>
    ''' The snapshot is taken after the toggle is set from the incoming value, so a freshly opened
    ''' panel reports no unsaved changes.
    ''' </summary>
    Public Sub New(ByVal cfgECU As tECU, Optional ByVal node As FocusedNodeInfo = Nothing)
        ' This call is required by the designer.
        InitializeComponent()
        _node = node
        meECU = cfgECU
        EN_SPARE.Checked = meECU.hasBCK
        PictureEdit1.SvgImage = My.Resources.GlobalResources.add_notes
        originalECU.hasBCK = meECU.hasBCK
        originalECU.Notes = meECU.Notes
        AddHandler Translator.CultureChanged, AddressOf OnCultureChanged
        AddHandler Me.Disposed, Sub(s, e) RemoveHandler Translator.CultureChanged, AddressOf OnCultureChanged
        Localize()
    End Sub
    Private Sub OnCultureChanged()
        Localize()
    End Sub

    Public Sub Localize() Implements ILocalizable.Localize
        EN_SPARE.Properties.Caption = "Enable backup amplifier".Localize()
    End Sub

    ''' <summary>
    ''' The working value and the EN_SPARE toggle are both restored.
    ''' </summary>
    Public Sub RevertState() Implements IUnsavedChanges.RevertState
        meECU.hasBCK = originalECU.hasBCK
        EN_SPARE.Checked = originalECU.hasBCK
        meECU.Notes = originalECU.Notes
    End Sub

    Private Sub PictureEdit1_Click(sender As Object, e As EventArgs) Handles PictureEdit1.Click
        ' Only one notebook popup is open at a time: a second click focuses the open one instead
        ' of creating another.
        If NoteManager.PopupForm IsNot Nothing AndAlso Not NoteManager.PopupForm.IsDisposed Then
            NoteManager.PopupForm.Focus()
            Return
        End If

        ' The location puts the 450-wide form 10 pixels from the right edge of the work area, so
        ' on a 1920-wide area it starts at x = 1460.
        Dim popupForm As New XtraForm With {
        .Text = "Notebook",
        .Size = New Size(450, 250),
        .StartPosition = FormStartPosition.Manual,
        .Location = New Point(Screen.PrimaryScreen.WorkingArea.Width - 460, 10),
        .FormBorderStyle = FormBorderStyle.Sizable,
        .MaximizeBox = False,
        .TopMost = True,
        .ShowIcon = False
    }

        Dim notebook As New SELROVIO.NotebookControl With {
        .Dock = DockStyle.Fill
    }

        If Not String.IsNullOrEmpty(meECU.Notes) Then
            notebook.NotesText = meECU.Notes
        End If

        popupForm.Controls.Add(notebook)

        AddHandler notebook.SaveClicked, Sub(notesText)
                                             meECU.Notes = notesText
                                             SaveNoteState(notesText)
                                             popupForm.Close()
                                         End Sub

        ' The text is reset before closing because the FormClosing handler below always saves the
        ' notebook text; without the reset the discarded edits would be kept.
        AddHandler notebook.DiscardClicked, Sub()
                                                notebook.NotesText = meECU.Notes
                                                popupForm.Close()
                                            End Sub

        AddHandler notebook.ClearClicked, Sub()
                                              notebook.NotesText = String.Empty
                                          End Sub

        ' Every close, including the one from Deactivate, copies the text into meECU.Notes; the
        ' project only receives it in saveState.
        AddHandler popupForm.FormClosing, Sub(sender2, e2) SaveNoteState(notebook.NotesText)
        AddHandler popupForm.FormClosed, Sub(sender2, e2) NoteManager.PopupForm = Nothing


        ' Clicking outside closes the popup after 100 ms; the IsDisposed check covers a popup
        ' already closed by Save or Discard in that gap.
        AddHandler popupForm.Deactivate, Sub(sender2, e2)
                                             Dim timer As New Timer With {
                .Interval = 100 ' Piccolo ritardo di 100 millisecondi
            }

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
    Private Sub SaveNoteState(ByVal notes As String)
        meECU.Notes = notes
    End Sub

    Public Function getECU() As tECU
        Return meECU
    End Function

    ''' <summary>
    ''' The toggle is copied before UpdateEcu so the project gets the current value, and the
    ''' snapshot is refreshed before raising result so HasUnsavedChanges is False for its listeners.
    ''' </summary>
    Public Sub saveState() Implements InterfaceSettingsControl.SaveState
        meECU.hasBCK = EN_SPARE.Checked

        Funzioni.ProjMan.UpdateEcu(meECU, _node.PlantId)

        originalECU.hasBCK = meECU.hasBCK
        originalECU.Notes = meECU.Notes
        RaiseEvent result(DialogResult.OK, meECU, _node)
    End Sub

    Public Sub DiscardState() Implements InterfaceSettingsControl.DiscardState
    End Sub
    Public ReadOnly Property HasUnsavedChanges() As Boolean Implements IUnsavedChanges.HasUnsavedChanges
        Get
            ' Reading this property also writes the toggle state into meECU.hasBCK, so a later
            ' getECU returns it too.
            meECU.hasBCK = EN_SPARE.Checked

            If originalECU.hasBCK <> meECU.hasBCK OrElse meECU.Notes <> originalECU.Notes Then
                Return True
            End If
            Return False
        End Get
    End Property
End Class
