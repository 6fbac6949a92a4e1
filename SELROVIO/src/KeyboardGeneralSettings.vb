Imports DevExpress.XtraEditors.Controls
Imports TORVEREX

''' <summary>
''' Loads one keypad record and the plant's keypad list through Init, which must run before anything
''' else because every handler reads meKBD, and the combo handlers also need plant through
''' update_valid_addresses. Init fills the bus-id combo with free addresses, sets the integrity
''' switch and name, and picks a picture by project type and model. From then on, the name and
''' bus-id handlers keep the name ending in the selected id. SaveState copies the editor values back
''' into meKBD, although the id and notes handlers already write into it directly. Notes are edited
''' in a single popup form tracked by NoteManager.
''' </summary>
Public Class KeyboardGeneralSettings
    Implements ILocalizable

    ''' <summary>
    ''' The keypad record being edited. The bus-id handler and the notes popup write into it
    ''' directly, not only SaveState.
    ''' </summary>
    Dim meKBD As Keyboards.Keyboard
    Dim plant As plant.tPLANT
    ''' <summary>
    ''' Copy of the last saved notes, read back by the Notes property.
    ''' </summary>
    Dim note As String
    ''' <summary>
    ''' Raised with the trimmed id text every time the combo selection changes, including the first
    ''' selection made by Init.
    ''' </summary>
    Public Event BusIdChanged(ByVal newBusId As String)

    Public Sub Init(ByVal cfgKBD As Keyboards.Keyboard, ByVal imp As plant.tPLANT) ' CFG caricato

        Localize()
        'PHONEBOOK
        If cfgKBD.type = header.KbdType.AP101G Or cfgKBD.type = header.KbdType.BMD110 Then 'PHONEBOOk
            PrintPhonebook.Visible = True
        Else
            LayoutControlItem6.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            PrintPhonebook.Visible = False
        End If

        plant = imp
        meKBD = cfgKBD
        MIC_CHECK.EditValue = meKBD.checkMIC
        ' This fires the name handlers, but the combo has no selection yet, so they return at
        ' once. The id is appended later, when update_valid_addresses selects it and the selection
        ' handler runs.
        KBD_NAME.Text = meKBD.name

        update_valid_addresses(meKBD.get_id())
        keyboardPicture.SizeMode = PictureBoxSizeMode.StretchImage
        keyboardPicture.Width = 200
        keyboardPicture.Height = 150

        ' In APL projects the type tests for B1C101, B1C107 and BMD110 run before the name tests.
        ' For example, an IPS100 keypad whose name contains "BM" gets the bme101 picture. If
        ' nothing matches, the image is left unset.
        If ProjMan.get_project_info().projectType = ProjectInfoModule.ProjectType.APL Then

            If (meKBD.type = header.KbdType.B1C101) Then
                keyboardPicture.Image = My.Resources.GlobalResources.bmc101
            ElseIf (meKBD.type = header.KbdType.B1C107) Then
                keyboardPicture.Image = My.Resources.GlobalResources.bmc107
            ElseIf (meKBD.type = header.KbdType.BMD110) Then
                keyboardPicture.Image = My.Resources.GlobalResources.bmd110
            ElseIf meKBD.name.Contains("BM") Then
                keyboardPicture.Image = My.Resources.GlobalResources.bme101
            ElseIf meKBD.name.Contains("EV8") Then
                keyboardPicture.Image = My.Resources.GlobalResources.bme107
            ElseIf (meKBD.type = header.KbdType.IPS100) Then
                keyboardPicture.Image = My.Resources.GlobalResources.IPS100
            ElseIf (meKBD.type = header.KbdType.MVF101) Then
                keyboardPicture.Image = My.Resources.GlobalResources.mvf101
            ElseIf (meKBD.type = header.KbdType.VVF_VA) Then
                keyboardPicture.Image = My.Resources.GlobalResources.VVF_VA_130
            ElseIf (meKBD.type = header.KbdType.ATI1000R) Then
                keyboardPicture.Image = My.Resources.GlobalResources.ATI1000R_130
            End If
        ElseIf ProjMan.get_project_info().projectType = ProjectInfoModule.ProjectType.IMPIANTO Then
            keyboardPicture.Image = Nothing
            ' Hiding the layout item removes the picture column entirely instead of leaving an
            ' empty box.
            LayoutControlItem2.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        End If

        ' In IMPIANTO projects a VVF_VA keypad keeps a fixed address. Its first key also gets its
        ' EXPACK cleared, which needs keys to hold at least one element.
        If ProjMan.get_project_info().projectType = ProjectInfoModule.ProjectType.IMPIANTO AndAlso meKBD.type = header.KbdType.VVF_VA Then
            KBD_BUS_ID.Enabled = False
            Dim key = meKBD.keys(0)
            key.setEXPACK(Nothing)
        End If

        ' Any later culture change re-runs Localize so the captions follow the new language.
        AddHandler Translator.CultureChanged, AddressOf OnCultureChanged
        AddHandler Me.Disposed, Sub(s, e) RemoveHandler Translator.CultureChanged, AddressOf OnCultureChanged
    End Sub

    Private Sub OnCultureChanged()
        Localize()
    End Sub
    ''' <summary>
    ''' Offers every address from 1 to header.max_njoystick that no other keypad in the plant uses.
    ''' A keypad whose id equals identificativo never counts as taken. For example, with plant ids
    ''' 1, 3 and 5, identificativo "3" and a maximum of 6, the items are 2, 3, 4 and 6. Items are
    ''' boxed Integers, so the final selection matches by integer value.
    ''' </summary>
    Sub update_valid_addresses(ByVal identificativo As String)

        Dim tastiere = plant.tastiere

        KBD_BUS_ID.Properties.Items.Clear()
        Dim trovato As Boolean
        Dim a As Integer = 1
        Do
            trovato = False
            For i = 0 To tastiere.Count - 1
                ' CInt on each stored id expects numeric id strings.
                If CInt(tastiere(i).get_id()) = a And Not CInt(tastiere(i).get_id()) = CInt(identificativo) Then
                    trovato = True
                End If
            Next
            If Not trovato Then
                KBD_BUS_ID.Properties.Items.Add(a)
            End If
            a = a + 1
        Loop While a <= header.MAXIMUM_KEYBOARD_BUS
        KBD_BUS_ID.SelectedItem = CInt(identificativo)

    End Sub
    ''' <summary>
    ''' An empty name leaves the stored name unchanged. checkMIC follows the switch.
    ''' </summary>
    Public Sub SaveState()
        If Not KBD_NAME.Text = "" Then
            meKBD.name = KBD_NAME.Text
        End If
        meKBD.set_id(KBD_BUS_ID.SelectedItem.ToString)
        If MIC_CHECK.EditValue Then
            meKBD.checkMIC = True
        Else
            meKBD.checkMIC = False
        End If
    End Sub

    ''' <summary>
    ''' An empty editor reads back as a single space, never as an empty string. Setting the property
    ''' writes the editor text and so runs both name handlers.
    ''' </summary>
    Public Property KeyboardName() As String
        Get
            If Not String.IsNullOrEmpty(KBD_NAME.Text) Then
                Return KBD_NAME.Text
            Else
                Return " "
            End If
        End Get
        Set(value As String)
            KBD_NAME.Text = value
        End Set
    End Property
    Public ReadOnly Property Notes() As Object
        Get
            If Not String.IsNullOrEmpty(note) Then
                Return note
            Else
                Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property Id() As Object
        Get
            Return KBD_BUS_ID.SelectedItem.ToString()
        End Get
    End Property

    ''' <summary>
    ''' The editor value serves as the condition, so a checked switch gives True and an unchecked
    ''' one gives False.
    ''' </summary>
    Public ReadOnly Property CheckMic() As Object
        Get
            Return CBool(If(MIC_CHECK.EditValue, 1, 0))
        End Get
    End Property

    ''' <summary>
    ''' Replaces a trailing numeric word of the name with the new id. For example, "Hall 3" with 7
    ''' selected becomes "Hall 7", and "Hall" becomes "Hall 7". A single-word name such as "12" is
    ''' never stripped, so it becomes "12 7".
    ''' </summary>
    Private Sub KBD_BUS_ID_SelectedValueChanged(sender As Object, e As EventArgs) Handles KBD_BUS_ID.SelectedValueChanged

        ' Ottieni l'ID selezionato dal combobox e rimuovi eventuali spazi bianchi
        Dim selectedId As String = KBD_BUS_ID.SelectedItem.ToString().Trim()

        ' Ottieni il nome attuale della tastiera
        Dim currentKeyboardName As String = KBD_NAME.Text.Trim()

        ' Usa split per separare il nome dall'ID
        Dim nameParts() As String = currentKeyboardName.Split(" "c)
        Dim baseName As String = currentKeyboardName

        ' Se l'ultimo elemento è numerico, lo consideriamo come ID attuale e lo rimuoviamo
        Dim parsedId As Integer
        If nameParts.Length > 1 AndAlso Integer.TryParse(nameParts(nameParts.Length - 1), parsedId) Then
            baseName = String.Join(" ", nameParts, 0, nameParts.Length - 1)  ' Rimuovi l'ID precedente dal nome
        End If

        ' Verifica se il progetto è di tipo IMPIANTO e se il tipo di tastiera non è VVF_VA
        If ProjMan.get_project_info().projectType = ProjectInfoModule.ProjectType.IMPIANTO Then
            ' A VVF_VA keypad in an IMPIANTO project keeps its name exactly as typed.
            If meKBD.type <> header.KbdType.VVF_VA Then
                ' Aggiorna il nome della tastiera combinando il nome base con l'ID selezionato
                KBD_NAME.Text = $"{baseName} {selectedId}"
                ' Writing the text here also runs KBD_NAME_EditValueChanged, which rebuilds the
                ' same string from the same id.
                KeyboardName = $"{baseName} {selectedId}"
            End If
        Else
            ' Aggiorna il nome della tastiera combinando il nome base con l'ID selezionato
            KBD_NAME.Text = $"{baseName} {selectedId}"
            KeyboardName = $"{baseName} {selectedId}"
        End If

        ' Raise custom event
        RaiseEvent BusIdChanged(selectedId)

        ' Aggiorna anche la proprietà dello stato della tastiera
        meKBD.set_id(KBD_BUS_ID.SelectedItem.ToString())
    End Sub

    ''' <summary>
    ''' Swaps the second word only when the name has exactly two words. For example, "Desk 4" with
    ''' "9" gives "Desk 9", while "Front desk 4" comes back unchanged.
    ''' </summary>
    Private Function ReplaceId(ByVal name As String, ByVal newId As String) As String
        Dim parts() As String = name.Split(" "c)
        If parts.Length = 2 Then
            parts(1) = newId
        End If
        Return String.Join(" ", parts)
    End Function

    ''' <summary>
    ''' Captions pass through the Localize string extension. Init calls this first, and every
    ''' CultureChanged event calls it again.
    ''' </summary>
    Public Sub Localize() Implements ILocalizable.Localize
        LayoutControlItem1.Text = "Name".Localize
        LayoutControlItem3.Text = "Bus ID".Localize
        micCheck.Text = "Integrity control".Localize
    End Sub

    Private Sub KeyboardGeneralSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Stops users from rearranging the layout at run time.
        LayoutControl1.AllowCustomization = False
    End Sub
#Region "print phonebook"

    Private Sub PrintPhonebook_Click(sender As Object, e As EventArgs) Handles PrintPhonebook.Click
        PrinPhonebooktHelper.PrintPhonebook()
    End Sub
#End Region

    ''' <summary>
    ''' Only one notes popup exists at a time. If NoteManager still holds an open form, that form is
    ''' focused instead of creating another.
    ''' </summary>
    Private Sub NoteAdd_Click(sender As Object, e As EventArgs) Handles NoteAdd.Click

        ' Check if a form is already open
        If NoteManager.PopupForm IsNot Nothing AndAlso Not NoteManager.PopupForm.IsDisposed Then
            ' Focus on the existing form
            NoteManager.PopupForm.Focus()
            Exit Sub
        End If

        ' Create the form dynamically
        Dim NoteForm As New DevExpress.XtraEditors.XtraForm() With {
            .Text = "Notebook",
            .Size = New Size(450, 250),
            .StartPosition = FormStartPosition.Manual,
            .Location = New Point(Screen.PrimaryScreen.WorkingArea.Width - 460, 10),
            .FormBorderStyle = FormBorderStyle.Sizable,
            .MaximizeBox = False,
            .TopMost = True, ' Always on top
            .ShowIcon = False
        }

        ' Create the NotebookControl and dock it to fill the form
        Dim NotebookControl As New NotebookControl() With {
            .Dock = DockStyle.Fill
        }

        ' Set existing notes if the meKBD controller has notes
        If Not String.IsNullOrEmpty(meKBD.Notes) Then
            NotebookControl.NotesText = meKBD.Notes
        End If

        ' Add the NotebookControl to the form
        NoteForm.Controls.Add(NotebookControl)

        ' Handle the SaveClicked event to update the meKBD controller
        AddHandler NotebookControl.SaveClicked, Sub(notesText)
                                                    ' Save first writes meKBD.Notes. SaveNoteState then
                                                    ' writes meKBD.Notes and note, and closing runs
                                                    ' FormClosing, which saves the same text once more.
                                                    meKBD.Notes = notesText
                                                    SaveNoteState(notesText) ' Update the notes property
                                                    ' Close the form manually when save is clicked
                                                    NoteForm.Close()
                                                End Sub

        ' Handle the DiscardClicked event to restore the original notes
        AddHandler NotebookControl.DiscardClicked, Sub()
                                                       ' The editor is reset before closing, so the
                                                       ' FormClosing save stores the original notes instead
                                                       ' of the discarded edits.
                                                       NotebookControl.NotesText = meKBD.Notes
                                                       SaveNoteState(meKBD.Notes) ' Restore the original notes
                                                       NoteForm.Close() ' Close the form when discard is clicked
                                                   End Sub

        ' Handle the ClearClicked event to clear the text
        AddHandler NotebookControl.ClearClicked, Sub()
                                                     ' This only empties the editor. The empty text is
                                                     ' stored when the form closes, through FormClosing,
                                                     ' unless Discard restores it first.
                                                     NotebookControl.NotesText = String.Empty
                                                 End Sub

        ' Handle the form's FormClosing event to save the notes when the form is closed
        AddHandler NoteForm.FormClosing, Sub(sender2, e2)
                                             ' Save the notes before closing
                                             SaveNoteState(NotebookControl.NotesText)
                                         End Sub

        ' Handle the form's deactivate event to automatically close the form
        AddHandler NoteForm.Deactivate, Sub(sender2, e2)
                                            ' Clicking outside the popup closes it. Through
                                            ' FormClosing, the current editor text goes into note
                                            ' and meKBD.Notes.
                                            NoteForm.Close()
                                        End Sub

        ' Show the form using the NoteManager
        NoteManager.ShowPopup(NoteForm)
    End Sub

    Private Sub SaveNoteState(ByVal notes As String)
        ' Aggiorna lo stato interno con le modifiche apportate
        meKBD.set_Note(notes)
        note = notes
    End Sub

    ''' <summary>
    ''' Cancels an edit when the name, without a trailing numeric word, would exceed 8 characters.
    ''' For example, "Reception 4" leaves "Reception", which has 9 characters, so the edit is
    ''' refused, while "Lobby 12" passes. The check is skipped for VVF_VA keypads in IMPIANTO
    ''' projects and whenever no id is selected.
    ''' </summary>
    Private Sub KBD_NAME_EditValueChanging(sender As Object, e As ChangingEventArgs) Handles KBD_NAME.EditValueChanging

        ' Seleziona l'ID dal combo e rimuovi spazi superflui
        If KBD_BUS_ID.SelectedItem Is Nothing Then Return
        Dim selectedId As String = KBD_BUS_ID.SelectedItem.ToString().Trim()

        Dim maxAllowedLength As Integer = 8 ' Numero massimo totale di caratteri consentiti

        ' Calcola la lunghezza della parte testuale senza numero
        Dim currentText As String = e.NewValue.ToString().Trim()
        ' Seleziona l'ultima parola separata da spazio
        Dim currentNamePart() As String = currentText.Split(" "c)
        Dim currentName As String

        If currentNamePart.Length > 1 Then
            Dim maybeNumber As String = currentNamePart(currentNamePart.Length - 1)
            Dim num As Integer = 0

            If Integer.TryParse(maybeNumber, num) Then
                currentName = String.Join(" ", currentNamePart, 0, currentNamePart.Length - 1)
            Else
                currentName = currentText
            End If
        Else
            currentName = currentText
        End If

        Dim validateMaxLength As Boolean = False

        If ProjMan.get_project_info().projectType = ProjectInfoModule.ProjectType.IMPIANTO AndAlso meKBD.type <> header.KbdType.VVF_VA Then
            validateMaxLength = True
        ElseIf ProjMan.get_project_info().projectType <> ProjectInfoModule.ProjectType.IMPIANTO Then
            validateMaxLength = True
        End If

        ' Blocca l'input se supererebbe la lunghezza massima consentita
        If validateMaxLength Then
            If currentName.Length > maxAllowedLength Then
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Re-appends the selected id after every accepted edit. For example, with id 5, deleting the
    ''' number from "Hall 5" gives "Hall", which is restored to "Hall 5". A trailing number the user
    ''' types is replaced by the selected id.
    ''' </summary>
    Private Sub KBD_NAME_EditValueChanged(sender As Object, e As EventArgs) Handles KBD_NAME.EditValueChanged

        ' Ottieni l'ID selezionato dal combobox
        If KBD_BUS_ID.SelectedItem Is Nothing Then Return
        Dim selectedId As String = KBD_BUS_ID.SelectedItem.ToString().Trim()

        ' Ottieni il nome attuale della tastiera
        Dim currentKeyboardName As String = KBD_NAME.Text.Trim()

        ' Split the name by space and remove the last part if it's a number
        Dim nameParts() As String = currentKeyboardName.Split(" "c)
        Dim baseName As String = currentKeyboardName
        Dim parsedId As Integer

        ' Se l'ultimo elemento è numerico, lo consideriamo come ID attuale e lo rimuoviamo
        If nameParts.Length > 1 AndAlso Integer.TryParse(nameParts(nameParts.Length - 1), parsedId) Then
            baseName = String.Join(" ", nameParts, 0, nameParts.Length - 1)  ' Rimuovi l'ID precedente dal nome
        End If

        If ProjMan.get_project_info().projectType = ProjectInfoModule.ProjectType.IMPIANTO Then
            If meKBD.type <> header.KbdType.VVF_VA Then
                ' Setting Text here raises this handler again, but the second pass builds the same
                ' string.
                KBD_NAME.Text = $"{baseName} {selectedId}"
                KeyboardName = $"{baseName} {selectedId}"
            End If
        Else
            KBD_NAME.Text = $"{baseName} {selectedId}"
            KeyboardName = $"{baseName} {selectedId}"
        End If

    End Sub

End Class
