Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.IO
Imports DevExpress.LookAndFeel
Imports DevExpress.Skins
Imports DevExpress.Utils.Drawing
Imports DevExpress.Utils.Extensions
Imports DevExpress.Utils.Text
Imports DevExpress.Utils.Win
Imports DevExpress.XtraBars.Docking2010.Views.Tabbed
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports TORVEREX.Types
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports TORVEREX

Partial Public Class AudioConfiguration
    Inherits DevExpress.XtraEditors.XtraUserControl
    Implements ILocalizable, IUnsavedChanges



    ''' <summary>
    ''' Rebuilds the popup's zone list so that zones already picked in any other file row are left
    ''' out. Only the focused row's own zones stay offered. Example: if a non-focused row holds
    ''' "3,5" and the plant has zones 1–5, the popup lists 1, 2 and 4.
    ''' </summary>
    Public Sub updateRepo()
        Try
            ' Lista delle righe da escludere
            Dim rowsToExclude As New List(Of String)

            ' Copia della tabella originale
            Dim modifiedDataSource As New DataTable()
            ' getLookUpData builds a new table on every call, so the removals below never touch
            ' _plant or an earlier popup source.
            modifiedDataSource = getLookUpData()

            ' Columns 6 and 7 are treated as comma-separated lists of zone ids and compared with
            ' the lookup's Id column. The focused row is skipped so its current zones remain
            ' selectable.
            For Each row As DataRow In _dataSourceAudio.Rows
                If row IsNot GridViewFileList.GetFocusedDataRow() Then
                    If row.Item(6).ToString IsNot "" Then
                        rowsToExclude.AddRange(row.Item(6).Split(","))
                    End If
                    If row.Item(7).ToString IsNot "" Then
                        rowsToExclude.AddRange(row.Item(7).Split(","))
                    End If

                End If
            Next

            ' Walks backwards so that RemoveAt does not shift rows that have not been checked yet.
            For i As Integer = modifiedDataSource.Rows.Count - 1 To 0 Step -1
                If rowsToExclude.Contains(modifiedDataSource.Rows(i)(0).ToString()) Then
                    modifiedDataSource.Rows.RemoveAt(i)
                End If
            Next

            ' Salvataggio della nuova tabella nel repository
            _zoneSourceTable = modifiedDataSource
            _popupGridControl.DataSource = _zoneSourceTable
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", "An error occurred while updateRepo: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.ERROR)
            LoggerHelper.Log.Error("An error occurred while updateRepo " & ex.ToString())
        End Try

    End Sub

    ''' <summary>
    ''' Turns the popup selection into the editor's displayed value. The value is the selected
    ''' ZoneName cells joined by commas with the trailing comma trimmed, e.g. rows "Hall" and
    ''' "Lobby" give "Hall,Lobby". An empty selection gives an empty string.
    ''' </summary>
    Private Sub ri_QueryResultValue(sender As Object, e As DevExpress.XtraEditors.Controls.QueryResultValueEventArgs)
        Try
            Dim indices() As Integer = _popupGridView.GetSelectedRows()
            Dim names As String = String.Empty
            Dim ids As String = String.Empty
            For Each index As Integer In indices
                names += _popupGridView.GetRowCellValue(index, "ZoneName").ToString
                names += ","
                ids += _popupGridView.GetRowCellValue(index, "Id").ToString
                ids += ","
            Next

            ' Each loop pass appends a comma, so exactly one trailing character is removed. The
            ' length check avoids Remove(-1) when nothing is selected.
            If names.Length <> 0 Then names = names.Remove(names.Length - 1, 1)
            If ids.Length <> 0 Then ids = ids.Remove(ids.Length - 1, 1)

            e.Value = names
        Catch ex As Exception
            TORVEREX.LoggerHelper.LogError($"An error occurred: {ex.Message}")
            FlyoutMessageHelper.Show("Error", "An error occurred while ri_QueryResultValue: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.ERROR)
        End Try
    End Sub
    ' Reset the lookUpEditor to sound
    Public Sub ri_Popup(sender As Object, e As EventArgs)
        ' Re-applies the editor's current text to the popup grid selection each time the popup
        ' opens.
        updateSelection()
    End Sub
    Public Sub ri_EditValueChanged(sender As Object, e As ChangingEventArgs)
        updateSelection()
    End Sub

    ''' <summary>
    ''' Makes the popup grid selection mirror the text in the active cell editor. The text is split
    ''' into zone names, every row is unselected, then each row whose ZoneName matches is selected.
    ''' Example: "Hall, Lobby" becomes ["Hall","Lobby"] after ", " is turned into ",". Does nothing
    ''' when the active editor is not a PopupContainerEdit or has no value.
    ''' </summary>
    Public Sub updateSelection()
        Try
            _isUpdatingSelection = True
            Dim popupEdit As PopupContainerEdit = TryCast(GridViewFileList.ActiveEditor, PopupContainerEdit)
            If (popupEdit IsNot Nothing) Then
                If (popupEdit.EditValue IsNot Nothing) Then
                    popupEdit.ShowPopup()
                    Dim indices As List(Of Integer) = getSelection(popupEdit.EditValue.ToString.Replace(", ", ",").Split(","), "ZoneName")
                    ' Clearing all rows first means zones removed from the text are also
                    ' deselected, not just new ones added.
                    For i As Integer = 0 To _popupGridView.RowCount - 1
                        _popupGridView.UnselectRow(i)
                    Next

                    For Each index In indices
                        _popupGridView.SelectRow(index)
                    Next
                End If
            Else
                Console.WriteLine("updateSelection no value")

            End If
        Catch ex As Exception
            TORVEREX.LoggerHelper.LogError($"An error occurred: {ex.Message}")
            FlyoutMessageHelper.Show("Error", "An error occurred while updateSelection: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.ERROR)
        Finally
            _isUpdatingSelection = False
        End Try

    End Sub


    ''' <summary>
    ''' Returns the index of every popup row whose cell in fieldName equals one of the values,
    ''' ordered by the values given. Two rows with the same name both match, and values with no
    ''' match are ignored. Comparison is exact and case-sensitive.
    ''' </summary>
    Private Function getSelection(values() As String, fieldName As String) As List(Of Integer)
        Dim indices As New List(Of Integer)
        For Each value In values
            For i As Integer = 0 To _popupGridView.RowCount - 1
                If _popupGridView.GetRowCellValue(i, fieldName).ToString = value Then
                    indices.Add(i)
                End If
            Next
        Next
        Return indices
    End Function


    ''' <summary>
    ''' Two-column table (Id, ZoneName) holding one row per entry of _plant.all_zacs, with Oid as
    ''' the Id.
    ''' </summary>
    Private Function getLookUpData() As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("Id", GetType(String))
        dt.Columns.Add("ZoneName", GetType(String))

        For Each zone As TORVEREX.ZacModule.ZacZone In _plant.get_all_zacs
            dt.Rows.Add(zone.Oid, zone.name)
        Next

        Return dt
    End Function


    ''' <summary>
    ''' Adds one audio file chosen by the user. A name already in the grid leads to a choice between
    ''' replacing it, which keeps that row's zones, ids, frequency, size and SavedSD, and renaming
    ''' the new file. A name not in the grid goes straight to updateAudioTable.
    ''' </summary>
    Private Sub ADD_FILE_BUT_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles ADD_FILE_BUT.ButtonClick
        Try
            Dim openFileDialog As New OpenFileDialog()

            ' Definiamo il filtro per i file audio
            openFileDialog.Filter = "Audio Files|*.mp3;*.m4a;*.wav;*.wma;*.aac"
            openFileDialog.Title = "Select Audio File".Localize()
            openFileDialog.Multiselect = False  ' Impostiamo il multiselect su False
            openFileDialog.RestoreDirectory = True
            openFileDialog.CheckFileExists = True
            openFileDialog.CheckPathExists = True
            openFileDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyMusic) ' Stringa predefinita, puoi modificarla

            If (openFileDialog.ShowDialog() = DialogResult.OK) Then
                Dim audioFileInfo As FileInfo = New FileInfo(openFileDialog.FileName)
                Dim filenameNoExt As String = Path.GetFileNameWithoutExtension(audioFileInfo.Name)

                ' 1️⃣ Verifica se il file esiste già
                Dim existingRowIndex As Integer = Enumerable.Range(0, GridViewFileList.RowCount).Where(Function(rowIndex) GridViewFileList.GetRowCellValue(rowIndex, GridColumnFile)?.ToString() = audioFileInfo.Name).DefaultIfEmpty(-1).First

                If existingRowIndex >= 0 Then
                    Dim userChoice = FlyoutMessageHelper.Show("Warning".Localize(),
                        "An audio message with this name already exists.".Localize() & vbCrLf &
                        "Do you want to replace the existing file?".Localize() & vbCrLf &
                        "Click No to provide a new name.".Localize(),
                        FlyoutMessageHelper.FlyoutMessageType.WARNING)

                    ' Any answer other than Yes falls through to the rename path below.
                    If userChoice = DialogResult.Yes Then
                        ' Salva i valori della riga corrente prima di eliminarla
                        Dim currentRow As DataRow = GridViewFileList.GetDataRow(existingRowIndex)
                        Dim existingZone1 As String = currentRow("ZonesMex1").ToString()
                        Dim existingZone2 As String = currentRow("ZonesMex2").ToString()
                        Dim existingZac1 As String = currentRow("IdMex1").ToString()
                        Dim existingZac2 As String = currentRow("IdMex2").ToString()
                        Dim existingFrequency As String = currentRow("Frequency").ToString()
                        Dim existingKb As String = currentRow("Kb").ToString()
                        Dim existingSavedSD As Boolean = Convert.ToBoolean(currentRow("SavedSD"))

                        ' Rimozione dal DataTable
                        _dataSourceAudio.Rows.Remove(currentRow)

                        ' Gestione pendingDeletions: aggiunge il file pre-esistente
                        If Not _pendingDeletions.Contains(audioFileInfo.Name) Then
                            _pendingDeletions.Add(audioFileInfo.Name)
                        End If

                        ' Generazione path temporaneo per il nuovo file
                        Dim tempFilePath As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), Guid.NewGuid().ToString() & System.IO.Path.GetExtension(openFileDialog.FileName))
                        File.Copy(openFileDialog.FileName, tempFilePath, True)

                        ' Gestione pendingAdditions
                        If _pendingAdditions.ContainsKey(audioFileInfo.Name) Then
                            _pendingAdditions(audioFileInfo.Name) = tempFilePath
                        Else
                            _pendingAdditions.Add(audioFileInfo.Name, tempFilePath)
                        End If

                        ' Creiamo una nuova riga per il nuovo file
                        Dim newRow As DataRow = _dataSourceAudio.NewRow()
                        newRow("FileName") = audioFileInfo.Name
                        newRow("Frequency") = existingFrequency
                        newRow("Kb") = existingKb
                        newRow("ZonesMex1") = existingZone1
                        newRow("ZonesMex2") = existingZone2
                        newRow("IdMex1") = existingZac1
                        newRow("IdMex2") = existingZac2
                        newRow("SavedSD") = existingSavedSD
                        ' IsDirty marks this row as changed. The new row is not given to
                        ' updateAudioTable, so nothing is copied into _plant.AudioPath at this
                        ' point.
                        newRow("IsDirty") = True
                        _dataSourceAudio.Rows.Add(newRow)
                        GridControlFileList.RefreshDataSource()

                        ' Mark unsaved changes true
                        MarkUnsavedChanges()

                    Else
                        ' Mostra la finestra di dialogo per inserire un nuovo nome
                        Dim currentextension As String = audioFileInfo.Extension
                        ' Elenco dei nomi già presenti nella griglia
                        Dim existingNames As New List(Of String)
                        Dim newName As String
                        Dim tempFilePath As String
                        ' Every non-blank name currently in the grid is passed to the rename
                        ' dialog as a taken name.
                        For rowIndex As Integer = 0 To GridViewFileList.RowCount - 1
                            Dim cellName As String = GridViewFileList.GetRowCellValue(rowIndex, GridColumnFile)?.ToString()
                            If Not String.IsNullOrWhiteSpace(cellName) Then
                                existingNames.Add(cellName)
                            End If
                        Next
                        newName = FlyoutMessageHelper.ShowRenameDialog(audioFileInfo.Name, currentextension, existingNames)

                        ' An empty or blank result means the rename was cancelled, and nothing is
                        ' added.
                        If String.IsNullOrWhiteSpace(newName) Then
                            Return ' Se l'utente annulla l'inserimento del nome, non fare nulla
                        End If


                        ' The temp copy is named with the new name itself, not a GUID.
                        ' updateAudioTable takes the grid name from this path's file name and
                        ' copies it into _plant.AudioPath.
                        tempFilePath = System.IO.Path.Combine(System.IO.Path.GetTempPath(), newName)
                        ' In questo caso non so il path della source file quindi non lo posso mettere in coda per cancellarlo poi copio direttamente il file dalla sorgente alla cartella temporanea che va a vedere updateAudioTable
                        File.Copy(openFileDialog.FileName, tempFilePath, True)

                        updateAudioTable(tempFilePath)

                        ' Mark unsaved changes true
                        _hasUnsavedChanges = True

                    End If
                Else
                    ' Se non esiste, lo aggiunge come prima
                    updateAudioTable(openFileDialog.FileName)
                End If


            End If

        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", "An error occurred while ADD_FILE_BUT_ButtonClick: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.ERROR)
            LoggerHelper.Log.Error("An error occurred while ADD_FILE_BUT_ButtonClick " & ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Same replace-or-rename flow as ADD_FILE_BUT_ButtonClick, repeated for each matching file in
    ''' one folder (subfolders are not searched). A warning is shown for each clash, and a final
    ''' message reports how many files were handled.
    ''' </summary>
    Private Sub UPLOAD_ALL_FILES_BUTTON_Click(sender As Object, e As EventArgs) Handles UPLOAD_ALL_FILES_BUTTON.Click
        Try
            ' Create a FolderBrowserDialog to select the folder
            Dim folderBrowserDialog As New FolderBrowserDialog()
            folderBrowserDialog.Description = "Select Folder Containing Audio Files".Localize()
            folderBrowserDialog.SelectedPath = Environment.GetFolderPath(Environment.SpecialFolder.MyMusic)

            If (folderBrowserDialog.ShowDialog() = DialogResult.OK) Then
                Dim selectedFolderPath As String = folderBrowserDialog.SelectedPath

                ' Get all audio files from the selected folder (get mp3, m4a, wav, wma, aac files)
                Dim audioFiles = Directory.GetFiles(selectedFolderPath, "*.*", SearchOption.TopDirectoryOnly) _
                .Where(Function(file) file.EndsWith(".mp3", StringComparison.OrdinalIgnoreCase) OrElse
                                      file.EndsWith(".m4a", StringComparison.OrdinalIgnoreCase) OrElse
                                      file.EndsWith(".wav", StringComparison.OrdinalIgnoreCase) OrElse
                                      file.EndsWith(".wma", StringComparison.OrdinalIgnoreCase) OrElse
                                      file.EndsWith(".aac", StringComparison.OrdinalIgnoreCase)).ToArray()

                ' Counts replaced, renamed and newly added files. A file is not counted when its
                ' rename is cancelled or it is skipped.
                Dim uploadedFilesCount As Integer = 0
                ' Process each file found
                For Each audioFile In audioFiles
                    Dim audioFileInfo As New FileInfo(audioFile)
                    ' 1️⃣ Check if the file already exists
                    Dim existingRowIndex As Integer = Enumerable.Range(0, GridViewFileList.RowCount).Where(Function(rowIndex) GridViewFileList.GetRowCellValue(rowIndex, GridColumnFile)?.ToString() = audioFileInfo.Name).DefaultIfEmpty(-1).First
                    ' The lookup runs against the grid as it stands after earlier files in this
                    ' loop, so names added by this same import also count as clashes.
                    If existingRowIndex >= 0 Then
                        ' The file already exists, ask the user if they want to replace it
                        Dim userChoice = FlyoutMessageHelper.Show("Warning".Localize(),
                                                                            String.Format("An audio message named '{0}' already exists.".Localize(), audioFileInfo.Name) & vbCrLf &
                                                                            "Do you want to replace the existing file?".Localize() & vbCrLf &
                                                                            "Click No to provide a new name.".Localize(),
                                                                            FlyoutMessageHelper.FlyoutMessageType.WARNING)

                        If userChoice = DialogResult.Yes Then
                            ' Save the current values of the existing row
                            Dim currentRow As DataRow = GridViewFileList.GetDataRow(existingRowIndex)
                            Dim existingZone1 As String = currentRow("ZonesMex1").ToString()
                            Dim existingZone2 As String = currentRow("ZonesMex2").ToString()
                            Dim existingZac1 As String = currentRow("IdMex1").ToString()
                            Dim existingZac2 As String = currentRow("IdMex2").ToString()
                            Dim existingFrequency As String = currentRow("Frequency").ToString()
                            Dim existingKb As String = currentRow("Kb").ToString()
                            Dim existingSavedSD As Boolean = Convert.ToBoolean(currentRow("SavedSD"))

                            ' Remove the existing row from the DataTable
                            _dataSourceAudio.Rows.Remove(currentRow)

                            ' Manage pendingDeletions
                            If Not _pendingDeletions.Contains(audioFileInfo.Name) Then
                                _pendingDeletions.Add(audioFileInfo.Name)
                            End If

                            ' Create a temporary path for the new file
                            Dim tempFilePath As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), Guid.NewGuid().ToString() & audioFileInfo.Extension)
                            File.Copy(audioFile, tempFilePath, True)

                            ' Update _pendingAdditions (used a dictionary to avoid duplicates)
                            If _pendingAdditions.ContainsKey(audioFileInfo.Name) Then
                                _pendingAdditions(audioFileInfo.Name) = tempFilePath
                            Else
                                _pendingAdditions.Add(audioFileInfo.Name, tempFilePath)
                            End If

                            ' Create a new row for the new file
                            Dim newRow As DataRow = _dataSourceAudio.NewRow()
                            newRow("FileName") = audioFileInfo.Name
                            newRow("Frequency") = existingFrequency
                            newRow("Kb") = existingKb
                            newRow("ZonesMex1") = existingZone1
                            newRow("ZonesMex2") = existingZone2
                            newRow("IdMex1") = existingZac1
                            newRow("IdMex2") = existingZac2
                            newRow("SavedSD") = existingSavedSD
                            newRow("IsDirty") = True
                            _dataSourceAudio.Rows.Add(newRow)
                            GridControlFileList.RefreshDataSource()

                            ' Mark the table as modified (unsaved changes)
                            MarkUnsavedChanges()

                        ElseIf userChoice = DialogResult.Cancel Then
                            ' The user wants to rename the file
                            Dim currentExtension As String = audioFileInfo.Extension
                            ' Collect the names already present in the grid
                            Dim existingNames As New List(Of String)
                            Dim newName As String
                            Dim tempFilePath As String
                            For rowIndex As Integer = 0 To GridViewFileList.RowCount - 1
                                Dim cellName As String = GridViewFileList.GetRowCellValue(rowIndex, GridColumnFile)?.ToString()
                                If Not String.IsNullOrWhiteSpace(cellName) Then
                                    existingNames.Add(cellName)
                                End If
                            Next
                            newName = FlyoutMessageHelper.ShowRenameDialog(audioFileInfo.Name, currentExtension, existingNames)

                            ' Continue For skips the counter, so a cancelled rename is not
                            ' reported as uploaded.
                            If String.IsNullOrWhiteSpace(newName) Then
                                ' If the user cancels the rename action, skip this file and continue with the next one
                                Continue For
                            End If

                            tempFilePath = System.IO.Path.Combine(System.IO.Path.GetTempPath(), newName)
                            File.Copy(audioFile, tempFilePath, True)
                            updateAudioTable(tempFilePath)
                            ' Mark the table as modified (unsaved changes)
                            _hasUnsavedChanges = True
                        Else
                            ' Skip this file
                            Continue For
                        End If
                    Else
                        ' If the file doesn't exist, add it directly
                        updateAudioTable(audioFile)
                    End If

                    ' Increment the count of successfully uploaded files
                    uploadedFilesCount += 1
                Next

                ' Rebinds the grid once after the whole batch so every row added above is shown.
                GridControlFileList.DataSource = _dataSourceAudio

                ' Show a message with the number of uploaded files
                If uploadedFilesCount > 0 Then
                    TORVEREX.AlertHelper.Show("success", String.Format("{0} audio file(s) have been uploaded.".Localize(), uploadedFilesCount), True, False)
                Else
                    FlyoutMessageHelper.Show("Info", "No audio files found or uploaded from the selected folder.".Localize(), FlyoutMessageHelper.FlyoutMessageType.ERROR)
                End If
            End If

        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", "An error occurred while uploading files: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.ERROR)
            LoggerHelper.Log.Error("An error occurred while uploading files: " & ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Appends a grid row for the file and copies the file into _plant.AudioPath under its own
    ''' name, overwriting any file already there. The row values are positional (name, size in
    ''' bytes, freq_sample from WaveFormat, two empty strings, False), so they must match the
    ''' table's column order.
    ''' </summary>
    Private Sub updateAudioTable(filePath As String)
        Dim fileInfo As New FileInfo(filePath)
        Dim audioFormat As New WaveFormat()
        audioFormat.get_wave_params(fileInfo)

        ' Add the new file to the DataTable
        _dataSourceAudio.Rows.Add(fileInfo.Name,
                                      fileInfo.Length,
                                      audioFormat.freq_sample,
                                      "",
                                      "",
                                      False)

        ' Marcare GridControlFileList come dirty
        GridControlFileList.DataSource = _dataSourceAudio

        ' The row has already been added, so a failed copy is reported and logged but the grid
        ' still lists the file.
        Dim destinationFilePath As String = System.IO.Path.Combine(_plant.AudioPath, fileInfo.Name)
        Try
            File.Copy(filePath, destinationFilePath, True)
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", $"Error copying file: {fileInfo.Name}. {ex.Message}", FlyoutMessageHelper.FlyoutMessageType.ERROR)
            LoggerHelper.Log.Error($"Error copying file: {fileInfo.FullName}. {ex.ToString}")
        End Try

    End Sub


    ''' <summary>
    ''' Registers a file in the SD repository under its name without extension, using the first free
    ''' id, and queues its path for transfer. Stops when the name is empty, no id is free (negative
    ''' valid_id) or the name is already registered.
    ''' </summary>
    Public Sub add_new_file(filename As FileInfo)
        Dim filenameNoExt As String = Path.GetFileNameWithoutExtension(filename.Name)
        If filenameNoExt = "" Then Return

        Dim oid As Integer = _meSluRepo.get_valid_id
        If oid < 0 Then
            FlyoutMessageHelper.Show("adding file".Localize, "Impossible adding the file. The maximum number of storable messages has been reached!".Localize, FlyoutMessageHelper.FlyoutMessageType.ERROR)
            Return
        End If

        Dim mnemokey As String = _meSluRepo.seek_id_by_mnemokey(filenameNoExt)
        If mnemokey <> "" Then
            FlyoutMessageHelper.Show("adding file".Localize, "A message with this name already exists!!!".Localize, FlyoutMessageHelper.FlyoutMessageType.ERROR)
            Return
        End If

        ' Late-bound Shell.Application gives access to the shell's per-file detail text. Column 27
        ' of that text is read as the length.
        Dim shell As Object = CreateObject("Shell.Application")
        Dim folder As Object
        Dim fileObject As Object
        Dim dir_file As String = filename.DirectoryName
        folder = shell.NameSpace(dir_file.ToString)
        fileObject = folder.ParseName(filename.Name)

        ' TimeSpan.Parse throws when the text cannot be parsed, and this method has no Catch.
        ' Example: "00:01:30" gives 90 seconds.
        Dim audioLength As Double = TimeSpan.Parse(folder.GetDetailsOf(fileObject, 27)).TotalSeconds
        _meSluRepo.add(filenameNoExt, oid, audioLength)

        ' PadLeft(3, "0") turns id 7 into "007", and ids of three or more digits stay as they are.
        ' CInt rounds halves to even, so 12.5 seconds is stored as 12.
        Dim info_tmp As New WaveRepoInfo With {.id = oid.ToString.PadLeft(3, "0"), .path = filename.FullName, .audiolen = CInt(audioLength)}
        _tempSDPathQueue.Enqueue(info_tmp)

    End Sub


    ''' <summary>
    ''' Same registration as add_new_file, but the name comes from audio.FileName, not from the
    ''' path. An id recorded in _oldSluIds is reused unless mustReindex is set, so a message rebuilt
    ''' with the same name keeps its earlier id.
    ''' </summary>
    Public Sub addNewSDFile(filename As String, audio As TORVEREX.SdCard.AudioStructure)
        Try
            Dim filenameNoExt As String = audio.FileName
            Dim oid As Integer
            If Not mustReindex AndAlso _oldSluIds IsNot Nothing AndAlso _oldSluIds.ContainsKey(filenameNoExt) Then
                oid = Integer.Parse(_oldSluIds(filenameNoExt))
            Else
                oid = _meSluRepo.get_valid_id
            End If
            ' A reused id can be negative only if _oldSluIds held one. Otherwise a negative value
            ' comes from valid_id when no id is free.
            If oid < 0 Then
                FlyoutMessageHelper.Show("adding file".Localize, "Impossible adding the file. The maximum number of storable messages has been reached!".Localize, FlyoutMessageHelper.FlyoutMessageType.ERROR)
                Return
            End If

            ' The duplicate check runs after the id is chosen. A name already in the repository is
            ' rejected even when its id came from _oldSluIds.
            Dim mnemokey As String = _meSluRepo.seek_id_by_mnemokey(filenameNoExt)
            If mnemokey <> "" Then
                FlyoutMessageHelper.Show("adding file".Localize, "A message with this name already exists!!!".Localize, FlyoutMessageHelper.FlyoutMessageType.ERROR)
                Return
            End If

            Dim shell As Object = CreateObject("Shell.Application")
            Dim folder As Object
            Dim fileObject As Object
            Dim dir_file As String = Path.GetDirectoryName(filename)
            folder = shell.NameSpace(dir_file.ToString)
            fileObject = folder.ParseName(Path.GetFileName(filename))

            Dim audioLength As TimeSpan
            ' TryParse leaves audioLength at zero when the shell text does not parse. Such a file
            ' is registered and queued with length 0 instead of failing.
            TimeSpan.TryParse(folder.GetDetailsOf(fileObject, 27), audioLength)

            _meSluRepo.add(filenameNoExt, oid, audioLength.TotalSeconds)
            Dim info_tmp As New WaveRepoInfo With {.id = oid.ToString.PadLeft(3, "0"), .path = filename, .audiolen = CInt(audioLength.TotalSeconds)}
            _tempSDPathQueue.Enqueue(info_tmp)

            ' Set only on this success path; every early Return leaves _addFile unchanged.
            _addFile = True
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", "An error occurred while addNewSDFile: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.ERROR)
            LoggerHelper.Log.Error("An error occurred while addNewSDFile " & ex.ToString())
        End Try
    End Sub


    ''' <summary>
    ''' Registers a message in the ZAC repository with length 0 and queues its path, reusing an id
    ''' from _oldZacIds by the same rule as addNewSDFile. An empty name is ignored.
    ''' </summary>
    Public Sub addNewZACFile(filename As String, isMp3 As Boolean, audio As TORVEREX.SdCard.AudioStructure)
        Try
            Dim filenameNoExt As String = audio.FileName
            If filenameNoExt = "" Then Return

            ' The suffix is added before both the old-id lookup and the duplicate check. An MP3
            ' named "Alarm" is therefore handled as "Alarm (MZv2)" throughout.
            If isMp3 Then filenameNoExt += ZAC_MZv2_FOOTER_MSG_STR

            Dim oid As Integer
            If Not mustReindex AndAlso _oldZacIds IsNot Nothing AndAlso _oldZacIds.ContainsKey(filenameNoExt) Then
                oid = Integer.Parse(_oldZacIds(filenameNoExt))
            Else
                oid = _meZacRepo.get_valid_id
            End If

            If oid < 0 Then
                FlyoutMessageHelper.Show("adding file".Localize, "Impossible adding the file. The maximum number of storable messages has been reached!".Localize, FlyoutMessageHelper.FlyoutMessageType.ERROR)
                Return
            End If

            Dim mnemokey As String = _meZacRepo.seek_id_by_mnemokey(filenameNoExt)
            If mnemokey <> "" Then
                FlyoutMessageHelper.Show("adding file".Localize, "A message with this name already exists!!!".Localize, FlyoutMessageHelper.FlyoutMessageType.ERROR)
                ' Here _addFile is set even though nothing was added, unlike the SD duplicate
                ' case.
                _addFile = True
                Return
            End If

            _meZacRepo.add(filenameNoExt, oid, 0)
            ' Only id and path are set on this entry. The length is passed to add as 0 above.
            Dim info_tmp As New WaveRepoInfo With {.id = oid.ToString.PadLeft(3, "0"), .path = filename}
            _tempZACPathQueue.Enqueue(info_tmp)
            _addFile = True
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", "An error occurred while addNewZACFile: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.ERROR)
            LoggerHelper.Log.Error("An error occurred while addNewZACFile " & ex.ToString())
        End Try
    End Sub


End Class
