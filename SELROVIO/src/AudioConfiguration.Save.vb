Imports System.IO
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports TORVEREX


Partial Public Class AudioConfiguration
    Inherits DevExpress.XtraEditors.XtraUserControl
    Implements ILocalizable
    Implements IUnsavedChanges

    ''' <summary>
    ''' The steps run in order: snapshot both repos, apply pending deletions, clear both repos, apply copies,
    ''' validate the frequency, rebuild every grid row into .zac and .slu files, then push both
    ''' repos to the project and write msg_slu.conf and msg_zac.conf. Any exception is shown, logged
    ''' and closes the progress panel, leaving _hasUnsavedChanges set.
    ''' </summary>
    Public Sub Save()

        Try
            ShowProgressPanel(Me)

            ' mustReindex is true as soon as any one source of change exists. For example, one
            ' pending addition with no deletions, no zone edits and no affected rows still gives
            ' True.
            mustReindex = _pendingDeletions.Count > 0 OrElse _pendingAdditions.Count > 0 OrElse CheckedZoneChanged OrElse affectedRows.Count > 0

            ' The value is converted to a string so that the snapshot does not depend on the repo
            ' objects after Clear.
            _oldSluIds = New Dictionary(Of String, String)
            For Each key As String In _meSluRepo.fileTABLE.Keys
                _oldSluIds.Add(key, _meSluRepo.fileTABLE.Item(key).ToString())
            Next

            _oldZacIds = New Dictionary(Of String, String)
            For Each key As String In _meZacRepo.fileTABLE.Keys
                _oldZacIds.Add(key, _meZacRepo.fileTABLE.Item(key).ToString())
            Next

            ' For each name, the AudioRepo entry is removed first, and the .slu file is deleted
            ' only if that entry was marked SavedSD. The id comes from seek_id_by_mnemokey with
            ' the name as key.
            If _pendingDeletions.Count > 0 Then
                For Each nid As String In _pendingDeletions
                    ' Prima rimuovo l'entry dal repo PLANT
                    Dim idxAud = _plant.AudioRepo.FindIndex(Function(x) x.FileName = nid)
                    If idxAud >= 0 Then
                        Dim asd = _plant.AudioRepo.Item(idxAud)
                        _plant.AudioRepo.RemoveAt(idxAud)
                        ' Poi cancello i file salvati
                        If (asd.SavedSD) Then
                            Dim sluPath = _plant.AudioPath & _meSluRepo.seek_id_by_mnemokey(nid) & ".slu"
                            If File.Exists(sluPath) Then
                                File.Delete(sluPath)
                            End If
                            _meSluRepo.remove_by_name(sluPath)
                            ' Rimuovo File dal repo del progetto
                            ProjMan.remove_repo_entry(_meSluRepo.type, nid, _plant)
                        End If
                    End If

                    ' Idem per Zac
                    Dim idxSlu = _meZacRepo.seek_id_by_mnemokey(nid)
                    ' This ZAC cleanup runs even when no AudioRepo entry matched. It acts only
                    ' when a zone id is found for the name.
                    If Not String.IsNullOrEmpty(idxSlu) Then
                        Dim zacPath = _plant.AudioPath & idxSlu & ".zac"
                        If File.Exists(zacPath) Then
                            File.Delete(zacPath)
                        End If
                        _meZacRepo.remove_by_name(zacPath)
                        ' Rimuovo File dal repo del progetto
                        ProjMan.remove_repo_entry(_meZacRepo.type, nid, _plant)
                    End If
                Next
                ' Clearing the list stops a later Save from deleting again, and fileDeleted drives
                ' the grid and repo cleanup near the end of Save.
                _pendingDeletions.Clear()
                fileDeleted = True
            End If

            _meSluRepo.Clear()
            _meZacRepo.Clear()

            If _pendingAdditions.Count > 0 Then
                For Each fileEntry As KeyValuePair(Of String, String) In _pendingAdditions
                    ' A missing source file makes File.Copy throw, and the catch below handles it.
                    ' Any copies already made stay on disk and the list is not cleared.
                    Dim destinationUpload = Path.Combine(_plant.AudioPath, fileEntry.Key)
                    File.Copy(fileEntry.Value, destinationUpload, True)
                Next
                _pendingAdditions.Clear()
            End If

            _addFile = False


            ' A Nothing frequency always fails this check. Zero fails only when the grid has rows,
            ' so an empty grid with 0 passes and newFrequency becomes 0. The deletions and copies
            ' above have already run when this check returns.
            If LookUpEditHz.EditValue Is Nothing _
                OrElse (LookUpEditHz.EditValue = 0 AndAlso GridControlFileList.DataSource IsNot Nothing AndAlso CType(GridControlFileList.DataSource, DataTable).Rows.Count <> 0) Then
                FlyoutMessageHelper.Show("Error",
                    TranslationExtensions.Localize("Please, select a frequency for zone audio messages"),
                    FlyoutMessageHelper.FlyoutMessageType.ERROR_MESSAGE)
                CloseProgressPanel()
                Return
            End If

            '2) Leggo e converto in Int
            Dim newFrequency As Integer = CInt(LookUpEditHz.EditValue)

            '3) Se la frequenza è cambiata devo rigenerare i file
            If Me._zoneFrequency <> newFrequency Then
                ' The new frequency is stored and the ZAC repo cleared before the prompt. After a
                ' cancel both stay as they are, and the next save will not prompt again for the
                ' same value.
                Me._zoneFrequency = newFrequency

                _meZacRepo.Clear()

                ' WALLY2 projects never see this prompt, and an empty table never prompts either.
                If (ProjMan.get_project_info.projectType <> TORVEREX.ProjectInfoModule.ProjectType.WALLY2) Then
                    Dim message As String = TranslationExtensions.Localize("All zone audio files will be recompiled according to the selected frequency")
                    If (_dataSourceAudio.Rows.Count <> 0 AndAlso FlyoutMessageHelper.Show("Warning",
                                      message,
                                      FlyoutMessageHelper.FlyoutMessageType.WARNING_YES_NO_MESSAGE) = DialogResult.Cancel) Then
                        CloseProgressPanel()
                        Return
                    End If
                End If
            End If

            ' Every row is processed whenever the IsDirty column exists, whatever the flag holds,
            ' and the flag is then reset to False.
            For Each row As DataRow In _dataSourceAudio.Rows
                If row.Table.Columns.Contains("IsDirty") Then
                    Dim isDirty As Boolean = If(IsDBNull(row("IsDirty")), False, Convert.ToBoolean(row("IsDirty")))
                    ProcessAudioRow(row)
                    row("IsDirty") = False
                End If
            Next

            ' These are cleared only after the rows are processed, because ProcessAudioRow reads
            ' both to decide whether a row with no zones still needs its .zac cleanup.
            affectedRows.Clear()
            CheckedZoneChanged = False

            ' sync_repo runs after all rows are rebuilt and before both repos are pushed to the
            ' project with update_repo.
            sync_repo()

            ProjMan.update_repo(_meSluRepo, TORVEREX.header.RepoType.SLU_TYPE, _plant)
            ProjMan.update_repo(_meZacRepo, TORVEREX.header.RepoType.ZAC_TYPE, _plant)

            ProjMan.myAudio.get_plant(_plant.Id).SetSD(_plant.Sd)

            ' File.Create replaces any existing conf file, so each save writes both exports from
            ' scratch out of the current repos.
            Dim export = File.Create(_plant.AudioPath + "\msg_slu.conf")
            _meSluRepo.export_xml(export)
            export.Close()

            Dim export2 = File.Create(_plant.AudioPath + "\msg_zac.conf")
            _meZacRepo.export_xml(export2)
            export2.Close()

            ' This cleanup runs only in a save that processed deletions, and it happens after the
            ' conf files are written.
            If fileDeleted Then
                updateReps()
                RemoveUnnecessaryFilesFromGrid()
                fileDeleted = False
            End If

            CloseProgressPanel()

            ' ORA salviamo la riga su DB (audio path e sd)
            ProjMan.myAudio.saveRack(_plant, projectFILE.ToString())

            ' This is reached only when every step succeeded. The rack row is saved through
            ' saveRack just before it.
            _hasUnsavedChanges = False
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error",
                                     $"An error occurred while Saving: {ex.Message}",
                                     FlyoutMessageHelper.FlyoutMessageType.ERROR_MESSAGE)

            LoggerHelper.Log.Error("An error occurred while saving " & ex.ToString)
            CloseProgressPanel()
        End Try
    End Sub

    ''' <summary>
    ''' This handler reacts only while the SavedSD column is focused. Checking is always allowed.
    ''' Unchecking is cancelled when get_wav_utilization reports the file in use, and the message
    ''' lists the users.
    ''' </summary>
    Private Sub RepositoryItemCheckEditSD_EditValueChanging(sender As Object, e As ChangingEventArgs) Handles RepositoryItemCheckEditSD.EditValueChanging
        If GridViewFileList.FocusedColumn IsNot Nothing AndAlso GridViewFileList.FocusedColumn.FieldName = "SavedSD" Then
            ' Retrieving row data
            Dim rowHandle As Integer = GridViewFileList.FocusedRowHandle
            Dim currentValue As Boolean = Convert.ToBoolean(GridViewFileList.GetRowCellValue(rowHandle, "SavedSD"))
            Dim fileName As String = Convert.ToString(GridViewFileList.GetRowCellValue(rowHandle, "FileName"))
            ' If trying to UNcheck, validate usage (SD / call based messages)
            If Not Convert.ToBoolean(e.NewValue) Then
                Dim utl = get_wav_utilization(fileName, _plant)

                If utl.isUsed() Then
                    FlyoutMessageHelper.Show(TranslationExtensions.Localize("Warning"), TranslationExtensions.Localize("Impossible to uncheck SD, the file is used by") + " : " + vbCrLf + utl.get_text, TORVEREX.FlyoutMessageHelper.FlyoutMessageType.WARNING_MESSAGE)
                    e.Cancel = True ' Block uncheck
                End If
            End If

            ' Getting data row associated to the rowHandle
            Dim dataRow = GridViewFileList.GetDataRow(rowHandle)
            ' This part runs whether or not the uncheck was cancelled above, so the row is still
            ' marked dirty and recorded in affectedRows.
            If dataRow IsNot Nothing Then
                dataRow("IsDirty") = True

                ' Add row ONCE
                If Not affectedRows.Contains(dataRow) Then
                    affectedRows.Add(dataRow)
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' An AudioStructure is built from the row's positional columns. For example, a column 3 value
    ''' of "Z1,Z2" becomes two zone names that are looked up in _zoneSourceTable. The .zac and .slu
    ''' files and repo entries are then rebuilt and the AudioRepo entry replaced. A Nothing
    ''' frequency in LookUpEditHz makes the ToString calls throw.
    ''' </summary>
    Private Sub ProcessAudioRow(row As System.Data.DataRow)
        Dim message As New TORVEREX.SdCard.AudioStructure
        Dim fileName As String = Path.GetFileName(row.Item(0).ToString)
        Dim savedSD As Boolean = Convert.ToBoolean(row.Item(5))

        message.FileName = CStr(row.Item(0))
        message.Kb = CStr(row.Item(2))
        message.SavedSD = CBool(row.Item(5))
        message.ZonesMex1 = getDictionaryFromDataTable(row.Item(3).ToString.Split(","c), _zoneSourceTable)
        message.ZonesMex2 = getDictionaryFromDataTable(row.Item(4).ToString.Split(","c), _zoneSourceTable)
        message.Frequency = LookUpEditHz.EditValue.ToString


        ' =========================
        ' ZONE AUDIO SD FILES
        ' =========================
        If message.ZonesMex1.Count <> 0 OrElse message.ZonesMex2.Count <> 0 OrElse (CheckedZoneChanged AndAlso affectedRows.Contains(row)) Then

            ' This branch runs when either zone set has entries, or when the zone popup changed
            ' this session and this row was touched. That second case means a row cleared to no
            ' zones still loses its old .zac.
            Dim baseFileName As String = Path.GetFileName(row.Item(0).ToString)
            Dim keysToRemove As New List(Of String)
            Dim filesToDelete As New List(Of String)

            ' Rimozione dal META DB
            For Each keyObject As Object In _meZacRepo.fileTABLE.Keys

                Dim keyString As String = keyObject.ToString()
                Dim fileMap As String = _meZacRepo.fileTABLE(keyString).ToString()
                Dim mappedSlotFile As String = baseFileName & " (MZV2)"

                ' An entry belongs to this file when its value, its key, or its key with " (MZV2)"
                ' matches the base name, ignoring case. For example, for "door.wav" both the key
                ' "door.wav" and the key "door.wav (MZV2)" are collected.
                If Path.GetFileName(fileMap).Equals(baseFileName, StringComparison.OrdinalIgnoreCase) OrElse
                   Path.GetFileName(keyString).Equals(mappedSlotFile, StringComparison.OrdinalIgnoreCase) OrElse
                   Path.GetFileName(keyString).Equals(baseFileName, StringComparison.OrdinalIgnoreCase) Then

                    ' Keys are collected first and removed after the loop, because a Hashtable
                    ' cannot be changed while it is being enumerated. Distinct is used below
                    ' because several keys can point to one file.
                    keysToRemove.Add(keyString)
                    filesToDelete.Add(fileMap)

                End If
            Next

            For Each key As String In keysToRemove.Distinct()
                _meZacRepo.fileTABLE.Remove(CObj(key))
                _meZacRepo.FileTABLE2.Remove(CObj(key))
            Next

            For Each filePath As String In filesToDelete.Distinct()
                ' Stored values have no extension, so ".zac" is added before the disk check.
                Dim fullDiskPath As String = Path.Combine(_plant.AudioPath, filePath & ".zac")
                If File.Exists(fullDiskPath) Then
                    File.Delete(fullDiskPath)
                End If
            Next

            ' A new .zac is built only when at least one zone remains. A row whose zones were all
            ' cleared ends with its old file deleted and no replacement.
            If message.ZonesMex1.Count <> 0 OrElse message.ZonesMex2.Count <> 0 Then

                message.Frequency = LookUpEditHz.EditValue.ToString

                ' Rigenero il file .zac nella cartella _plant.AudioPath
                Dim fileNameShort As String = Path.GetFileName(CStr(row.Item(0)))
                ' The FileInfo points at the copy inside AudioPath, the place where pending
                ' additions were copied earlier in Save.
                Dim fi As New FileInfo(Path.Combine(_plant.AudioPath, fileNameShort))
                addZACFile(fi, message)

            End If

            ' Aggiorno i tZAC impattati in memoria (dentro _plant)
            For Each z As TORVEREX.ZacModule.ZacZone In _plant.get_all_zacs
                ' Zones are matched by Oid. A listed zone is pointed at this file and enabled. An
                ' unlisted zone that still points here is disabled and cleared. A zone pointing at
                ' another file is left as it is. msg_1 follows the same rule for the second
                ' message, and every zone is saved, whether or not it changed.
                If message.ZonesMex1.ContainsKey(z.Oid) Then
                    If z.Message1.msgfile <> message.FileName Then
                        z.Message1.enable = True
                        z.Message1.msgfile = message.FileName
                    End If
                ElseIf z.Message1.msgfile = message.FileName Then
                    z.Message1.enable = False
                    z.Message1.msgfile = Nothing
                End If

                If message.ZonesMex2.ContainsKey(z.Oid) Then
                    If z.Message2.msgfile <> message.FileName Then
                        z.Message2.enable = True
                        z.Message2.msgfile = message.FileName
                    End If
                ElseIf z.Message2.msgfile = message.FileName Then
                    z.Message2.enable = False
                    z.Message2.msgfile = Nothing
                End If

                ProjMan.save_zac(_plant.Id, z)
            Next

        End If

        ' =========================
        ' CLEANING SD FILES (slu)
        ' =========================
        If savedSD = False Then
            ' When SD is off, SLU entries whose key equals the row's file name, ignoring case, are
            ' removed, and their .slu files are deleted after the loop for the same enumeration
            ' reason as above.
            Dim keysToRemove As New List(Of String)
            Dim filesToDelete As New List(Of String)

            For Each keyObject As Object In _meSluRepo.fileTABLE.Keys
                Dim keyString As String = keyObject.ToString()
                Dim fileMap As String = _meSluRepo.fileTABLE(keyString).ToString()

                If keyString.Equals(fileName, StringComparison.OrdinalIgnoreCase) Then

                    keysToRemove.Add(keyString)
                    filesToDelete.Add(fileMap)

                End If
            Next

            For Each key As String In keysToRemove.Distinct()
                _meSluRepo.fileTABLE.Remove(CObj(key))
                _meSluRepo.FileTABLE2.Remove(CObj(key))
            Next

            For Each filePath As String In filesToDelete.Distinct()
                Dim fullDiskPath As String = Path.Combine(_plant.AudioPath, filePath & ".slu")
                If File.Exists(fullDiskPath) Then
                    File.Delete(fullDiskPath)
                End If
            Next
        End If

        ' =========================
        ' SD FILES
        ' =========================
        If savedSD = True Then
            ' SD files are always built at 32000, whatever zone frequency is chosen. This value
            ' overwrites message.Frequency, so the AudioRepo entry added below records "32000" for
            ' SD files.
            message.Frequency = "32000"
            Dim fileNameShort As String = Path.GetFileName(CStr(row.Item(0)))
            Dim fi As New FileInfo(Path.Combine(_plant.AudioPath, fileNameShort))
            addSDFile(fi, message)
        End If


        ' In-memory update 
        _plant.AudioRepo.Remove(_plant.AudioRepo.Find(Function(x) x.FileName = message.FileName))
        ' The entry with the same FileName is removed first, so the repo keeps one entry per file
        ' and that entry reflects the latest row.
        _plant.AudioRepo.Add(message)

    End Sub

    ''' <summary>
    ''' AudioRepo and the four repo hashtables are compared by bare file name, ignoring case. The
    ''' repos are pushed to the project only when AudioRepo actually shrank.
    ''' </summary>
    Public Sub updateReps()
        Dim isDirty As Boolean = False

        ' Path.GetFileName strips folders, so "C:\a\door.wav" and "door.wav" count as the same
        ' name.
        Dim actualNames = New HashSet(Of String)(
        _plant.AudioRepo.Select(Function(a) Path.GetFileName(a.FileName)),
        StringComparer.OrdinalIgnoreCase)

        Dim countBefore = _plant.AudioRepo.Count
        _plant.AudioRepo.RemoveAll(Function(msg) msg.SavedSD AndAlso Not actualNames.Contains(Path.GetFileName(msg.FileName)))
        ' isDirty depends only on the AudioRepo count. The hashtable scan below does not change
        ' it.
        If _plant.AudioRepo.Count <> countBefore Then isDirty = True

        For Each tbl As System.Collections.Hashtable In {_meSluRepo.fileTABLE, _meSluRepo.FileTABLE2, _meZacRepo.fileTABLE, _meZacRepo.FileTABLE2}

            Dim toDelete = New List(Of Object)()

            For Each kvp As DictionaryEntry In tbl
                ' Keys are file names (a zone MP3 adds " (MZv2)"); values are ids or lengths.
                Dim k = kvp.Key.ToString().Replace(ZAC_MZv2_FOOTER_MSG_STR, "")

                ' We find the filename without verifing the path 
                If Not actualNames.Contains(Path.GetFileName(k)) Then toDelete.Add(kvp.Key)
            Next

            For Each key As Object In toDelete
                tbl.Remove(key)
            Next
        Next

        If isDirty Then
            ProjMan.update_repo(_meSluRepo, TORVEREX.header.RepoType.SLU_TYPE, _plant)
            ProjMan.update_repo(_meZacRepo, TORVEREX.header.RepoType.ZAC_TYPE, _plant)
        End If

    End Sub

    ''' <summary>
    ''' This runs the same row rebuild, repo push and conf export as Save from the frequency step
    ''' on. It applies no pending deletions or additions and does no validation, it shows the
    ''' recompile prompt whatever the project type, and it does not call saveRack.
    ''' </summary>
    Public Sub loadSave()
        Try
            _addFile = False

            '2) Leggo e converto in Int
            Dim newFrequency As Integer = CInt(LookUpEditHz.EditValue)

            '3) Se la frequenza è cambiata devo rigenerare i file
            If Me._zoneFrequency <> newFrequency Then
                Me._zoneFrequency = newFrequency

                _meZacRepo.Clear()

                If (_dataSourceAudio.Rows.Count <> 0 AndAlso FlyoutMessageHelper.Show("Warning",
                                           TranslationExtensions.Localize("All zone audio files will be recompiled according to the selected frequency"),
                                           FlyoutMessageHelper.FlyoutMessageType.WARNING_YES_NO_MESSAGE) = DialogResult.Cancel) Then
                    CloseProgressPanel()
                    Return
                End If
            End If

            For Each row As DataRow In _dataSourceAudio.Rows
                If row.Table.Columns.Contains("IsDirty") Then
                    Dim isDirty As Boolean = If(IsDBNull(row("IsDirty")), False, Convert.ToBoolean(row("IsDirty")))
                    ProcessAudioRow(row)
                    row("IsDirty") = False
                End If
            Next

            affectedRows.Clear()
            CheckedZoneChanged = False

            sync_repo()

            ProjMan.update_repo(_meSluRepo, TORVEREX.header.RepoType.SLU_TYPE, _plant)
            ProjMan.update_repo(_meZacRepo, TORVEREX.header.RepoType.ZAC_TYPE, _plant)

            ProjMan.myAudio.get_plant(_plant.Id).SetSD(_plant.Sd)

            Dim export = File.Create(_plant.AudioPath + "\msg_slu.conf")
            _meSluRepo.export_xml(export)
            export.Close()

            Dim export2 = File.Create(_plant.AudioPath + "\msg_zac.conf")
            _meZacRepo.export_xml(export2)
            export2.Close()

            If (fileDeleted) Then
                updateReps()
                RemoveUnnecessaryFilesFromGrid()
                fileDeleted = False
            End If

            CloseProgressPanel()

            _hasUnsavedChanges = False
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error",
                                     $"An error occurred while Saving: {ex.Message}",
                                     FlyoutMessageHelper.FlyoutMessageType.ERROR_MESSAGE)

            LoggerHelper.Log.Error("An error occurred while saving " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The Localize keys are the source strings themselves, so the translation tables must hold the
    ''' two Italian message captions exactly as written.
    ''' </summary>
    Public Sub Localize() Implements ILocalizable.Localize
        Me.GridColumnFile.Caption = TranslationExtensions.Localize("File")
        Me.GridColumnPlay.Caption = TranslationExtensions.Localize("Play")
        Me.GridColumnDelete.Caption = TranslationExtensions.Localize("Delete")
        Me.GridColumnMex1.Caption = TranslationExtensions.Localize("Messaggio interno 1")
        Me.GridColumnMex2.Caption = TranslationExtensions.Localize("Messaggio interno 2")
        Me.LayoutControlItemHz.Text = TranslationExtensions.Localize("Compiling frequency for zone audio messages")
    End Sub

    ''' <summary>
    ''' The filter is rebuilt on every keystroke as a single LIKE filter with wildcards on both
    ''' sides. For example, typing "door" gives [FileName] LIKE '%door%', and empty text matches
    ''' every row. The filter panel is hidden, so the search box is the only way to see or change
    ''' the filter.
    ''' </summary>
    Private Sub TextEdit1_TextChanged(sender As Object, e As EventArgs) Handles TextEdit1.TextChanged
        Me.GridViewFileList.ActiveFilter.Clear()
        Me.GridViewFileList.OptionsView.ShowFilterPanelMode = ShowFilterPanelMode.Never
        Me.GridViewFileList.ActiveFilter.Add(Me.GridViewFileList.Columns("FileName"), New ColumnFilterInfo("[FileName] LIKE '%" & Me.TextEdit1.Text.Replace("'", "''") & "%'", ""))
    End Sub

    ''' <summary>
    ''' The handlers are attached at Load, so only edits made after the control loads flag unsaved
    ''' changes. Grid cell edits also mark their row dirty.
    ''' </summary>
    Private Sub AudioConfiguration_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.LayoutControl1.AllowCustomization = False

        AddHandler Me.TextEdit1.EditValueChanged, AddressOf MarkUnsavedChanges
        AddHandler Me.UPLOAD_ALL_FILES_BUTTON.EditValueChanged, AddressOf MarkUnsavedChanges
        AddHandler Me.ADD_FILE_BUT.EditValueChanged, AddressOf MarkUnsavedChanges
        AddHandler Me.LookUpEditHz.EditValueChanged, AddressOf MarkUnsavedChanges

        AddHandler Me.GridViewFileList.CellValueChanged, AddressOf GridViewFileList_CellValueChanged
    End Sub

    Private Sub GridViewFileList_CellValueChanged(sender As Object, e As CellValueChangedEventArgs)
        MarkUnsavedChanges()
        MarkRowAsDirty()
    End Sub

    ''' <summary>
    ''' Negative row handles, which are rows that are not data rows, are skipped. CloseEditor and
    ''' UpdateCurrentRow write the popup's value into the DataRow, so Save reads the new zone list
    ''' from columns 3 and 4.
    ''' </summary>
    Private Sub RepositoryItemPopupContainerEdit1_EditValueChanged(sender As Object, e As EventArgs) Handles RepositoryItemPopupContainerEdit1.EditValueChanged
        ' zones checked changed 
        CheckedZoneChanged = True

        Dim rowHandle As Integer = GridViewFileList.FocusedRowHandle
        If rowHandle >= 0 Then
            Dim dataRow = GridViewFileList.GetDataRow(rowHandle)
            If dataRow IsNot Nothing AndAlso Not affectedRows.Contains(dataRow) Then
                affectedRows.Add(dataRow)
            End If
        End If

        MarkRowAsDirty()

        GridViewFileList.CloseEditor()
        GridViewFileList.UpdateCurrentRow()
    End Sub
End Class
