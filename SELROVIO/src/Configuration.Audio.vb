Imports System.IO
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Filtering.Templates
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports NAudio.Wave
Imports System.ComponentModel
Imports TORVEREX
Imports System.Text

Partial Public Class AudioConfiguration
    Inherits DevExpress.XtraEditors.XtraUserControl
    Implements ILocalizable, IUnsavedChanges


    ''' <summary>
    ''' Converts a new file to mono unsigned 8-bit WAV at the frequency held by the audio structure.
    ''' Names already in the SD repository are not converted, and any exception is shown and logged
    ''' instead of propagating.
    ''' </summary>
    Private Sub addSDFile(fi As FileInfo, audio As SdCard.AudioStructure)
        Try
            Dim dstName = fi.Name
            If (_meSluRepo.seek_id_by_mnemokey(dstName) = "") Then
                ' Leaves without converting when the source file is absent and no copy can be
                ' restored next to it.
                If (Not CheckExistingFile(fi, _meSluRepo, ".slu")) Then Return
                Dim myWave As New Types.WaveFormat
                myWave.get_wave_params(fi)
                ConvertAndValidateFile(fi, "wav", header.WAVETYPE.SD, audio, myWave, "pcm_u8", audio.Frequency, "8")

            Else
                _addFile = True
            End If
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", "An error occurred while addSDFile: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.Info)
            LoggerHelper.Log.Error("An error occurred while addSDFile " & ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Converts a new zone file twice, once to mono 8-bit WAV and once to 44100 Hz mono MP3 at 96k,
    ''' so each zone message has both forms. A name already in the zone repository is skipped
    ''' silently.
    ''' </summary>
    Private Sub addZACFile(fi As FileInfo, audio As SdCard.AudioStructure)
        Try
            Dim msgHeader As New StringBuilder
            Dim dstName = fi.Name
            If (_meZacRepo.seek_id_by_mnemokey(dstName) = "") Then
                If (Not CheckExistingFile(fi, _meZacRepo, ".zac")) Then Return
                Dim myWave As New Types.WaveFormat
                myWave.get_wave_params(fi)
                ' maxSize is compared in bytes in ConvertAndValidateFile, so this WAV is refused
                ' above 1,000,000 bytes. The MP3 below is refused above 1,474,560 bytes.
                ConvertAndValidateFile(fi, "wav", header.WAVETYPE.ZAC, audio, myWave, "pcm_u8", audio.Frequency, "8", 1000000)
                ConvertAndValidateFile(fi, "mp3", header.WAVETYPE.MP3, audio, myWave, "libmp3lame", 44100, "96k", 1474560)
            End If
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", "An error occurred while addZACFile: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.Info)
            LoggerHelper.Log.Error("An error occurred while addZACFile " & ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Check if the file not exists, attempts to copy it to location from other path
    ''' </summary>
    ''' <param name="fi"></param>
    ''' <param name="repo"></param>
    ''' <param name="extension"></param>
    ''' <returns></returns>
    Private Function CheckExistingFile(fi As FileInfo, ByRef repo As SdCard.tREPO, extension As String) As Boolean
        ' Only a missing source file needs work. An existing file returns True right away.
        If Not File.Exists(fi.FullName) Then
            ' The id is looked up in the repo passed in. The sibling
            ' file "<id><extension>" in the same folder is then copied over to the expected name.
            Dim sourceFileName = repo.seek_id_by_mnemokey(fi.Name)
            If sourceFileName IsNot Nothing Then
                ' Example: fi "C:\a\bell.wav" with id "12" and extension ".slu" gives
                ' "C:\a\12.slu". Replace acts on every occurrence of the name inside the full
                ' path.
                Dim sourceFileNameWithPath = fi.FullName.Replace(fi.Name, sourceFileName & extension)
                If File.Exists(sourceFileNameWithPath) Then
                    File.Copy(sourceFileNameWithPath, fi.FullName)
                Else
                    AlertHelper.Show("warning", $"{"File is not found".Localize()} {fi.Name}", True, False)
                    Console.WriteLine("File not found")
                    Return False
                End If
            Else
                Return False
            End If
        End If
        Return True
    End Function


    ''' <summary>
    ''' Runs whenever the output stops, at the natural end or after Stop. It frees the reader and
    ''' the device, puts the active row's button back to the play icon, and clears the current-row
    ''' state so the next click starts fresh.
    ''' </summary>
    Private Sub audioOutput_PlaybackStopped(ByVal sender As Object, ByVal e As StoppedEventArgs)
        ' A callback queued by a device that has since been replaced is ignored.
        If sender IsNot audioOutput Then Return
        Try
            LoggerHelper.Log.Information("Audio Playback Stopped for row index: " & currentRowIndex.ToString())
            If audioReader IsNot Nothing Then
                audioReader.Dispose()
                audioReader = Nothing
            End If

            If audioOutput IsNot Nothing Then
                ' The handler is detached before Dispose so this device cannot call back into the
                ' handler again.
                RemoveHandler audioOutput.PlaybackStopped, AddressOf audioOutput_PlaybackStopped
                audioOutput.Dispose()
                audioOutput = Nothing
            End If

            ' Skipped when no row is active, for instance after PlayAudio has already replaced the
            ' device and detached this handler from the old one.
            If currentRowIndex >= 0 Then
                audioPlayState(currentRowIndex) = False
                If currentButton IsNot Nothing Then
                    LoggerHelper.Log.Information("Updating icon for current button at row index: " & currentRowIndex.ToString())
                    UpdateButtonIcon(currentButton, False)
                End If
                currentRowIndex = -1
                currentButton = Nothing
            End If
            isManualStop = False
        Catch ex As Exception
            LoggerHelper.Log.Error("Error in audioOutput_PlaybackStopped: " & ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Runs ffmpeg on the source to produce "&lt;tmpDIR&gt;\&lt;name&gt;.&lt;type&gt;", mono, at
    ''' the given rate, bitrate and codec. It refuses oversized non-SD results, re-reads the wave
    ''' parameters from the output, and hands the output path to the SD or zone add routine.
    ''' </summary>
    Private Sub ConvertAndValidateFile(
    fi As FileInfo,
    type As String,
    waveType As header.WAVETYPE,
    audio As SdCard.AudioStructure,
    myWave As Types.WaveFormat,
    codec As String,
    sampleRate As Integer,
    bitRate As String,
    Optional maxSize As Long = 0)

        Dim ffmpegParams As New System.Text.StringBuilder
        Dim fileConv As String
        Dim fiOut = New FileInfo(fi.FullName)

        ffmpegParams.AppendFormat(" -i ""{0}"" ", fi.FullName)
        ffmpegParams.AppendFormat(" -ar {0} -ac 1 -ab {1} -acodec {2}", sampleRate, bitRate, codec)
        Funzioni.tmpDIR.Create()
        ' Example: fi "bell.wav" with type "wav" gives "<tmpDIR>\bell.wav.wav", because the full
        ' source name is kept and the new extension is appended. The quotes are there so the path
        ' survives inside the argument string.
        fileConv = String.Format("""{0}.{1}""", Path.Combine(Funzioni.tmpDIR.FullName, fiOut.Name), type)
        ffmpegParams.AppendFormat(" -y {0}", fileConv)
        ' The quotes are needed only on the command line. The plain path is what FileInfo and the
        ' add routines receive.
        fileConv = fileConv.Replace(Chr(34), "")
        Dim args As String = ffmpegParams.ToString()
        Try
            ' A failure to launch or a nonzero exit code is logged and rethrown, and the calling
            ' addSDFile or addZACFile catches and reports it.
            Using proc As Process = Process.Start(New ProcessStartInfo With {.FileName = "ffmpeg.exe ", .Arguments = args})
                ' Busy-waits while pumping the message loop, so the screen keeps repainting until
                ' ffmpeg exits. This also means other UI events can run during the wait.
                While Not proc.HasExited
                    Application.DoEvents()
                End While
                If proc.ExitCode <> 0 Then Throw New Exception("ffmpeg exited with code " & proc.ExitCode.ToString())
            End Using
        Catch ex As Exception
            LoggerHelper.Log.Error("An error occurred while running ffmpeg " & ex.ToString())
            Throw
        End Try


        Dim fio As New FileInfo(fileConv)
        ' SD output has no size limit. The check is skipped for it because the default maxSize of
        ' 0 would otherwise reject every file.
        If (waveType <> header.WAVETYPE.SD AndAlso fio.Length > maxSize) Then
            FlyoutMessageHelper.Show("Adding file".Localize(), "Invalid file!".Localize() & "   > 30sec", FlyoutMessageHelper.FlyoutMessageType.Info)
            Return
        End If


        myWave.get_wave_params(fio)

        If waveType = header.WAVETYPE.SD Then
            addNewSDFile(fileConv, audio)
        Else
            addNewZACFile(fileConv, waveType = header.WAVETYPE.MP3, audio)
        End If
    End Sub

    Private Sub BtnEditPlay_ButtonClick(sender As Object, e As ButtonPressedEventArgs) Handles BtnEditPlay.ButtonClick
        Try
            ' The focused row handle is used, so the click is expected to focus the row that holds
            ' the button.
            Dim rowIndex As Integer = GetRowIndex(sender)
            Dim btn = CType(sender, ButtonEdit)

            ' Gestione dello stato del bottone corrente
            If currentRowIndex >= 0 AndAlso rowIndex <> currentRowIndex Then
                ' Se il bottone cliccato appartiene a una nuova riga rispetto all'ultima attiva,
                ' arresta manualmente l'audio in riproduzione, se necessario
                StopAudioManually()
                audioPlayState(currentRowIndex) = False
                If currentButton IsNot Nothing Then UpdateButtonIcon(currentButton, False)
            End If

            ' Verifica se il file corrente è già in riproduzione
            If audioPlayState.ContainsKey(rowIndex) AndAlso audioPlayState(rowIndex) Then
                ' Se è già in riproduzione, stoppa la riproduzione e resetta lo stato
                StopAudioManually()
            Else
                ' Imposta e avvia nuovo audio
                currentRowIndex = rowIndex
                ' The button is kept so the stop handler can reset this button's icon when
                ' playback ends.
                currentButton = btn
                PlayAudio(rowIndex)
                If audioOutput IsNot Nothing AndAlso audioOutput.PlaybackState = PlaybackState.Playing Then
                    audioPlayState(rowIndex) = True
                    UpdateButtonIcon(btn, True)
                Else
                    currentRowIndex = -1
                    currentButton = Nothing
                End If

            End If
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", "An error occurred in BtnEditPlay_ButtonClick: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.Info)
            LoggerHelper.Log.Error("An error occurred in BtnEditPlay_ButtonClick: " & ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Stops only a device that is Playing or Paused. The cleanup itself happens in the
    ''' PlaybackStopped handler and is not done here.
    ''' </summary>
    Private Sub StopAudioManually()
        Try
            If audioOutput IsNot Nothing Then
                isManualStop = True
                If audioOutput.PlaybackState = PlaybackState.Playing OrElse audioOutput.PlaybackState = PlaybackState.Paused Then
                    audioOutput.Stop()
                End If
            End If
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", "Error stopping audio manually: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.Info)
            LoggerHelper.Log.Error("Error stopping audio manually: " & ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Assumes the button is an in-place editor whose Parent is the GridControl. Any other parent
    ''' makes the cast throw, and the caller's catch reports it.
    ''' </summary>
    Private Function GetRowIndex(sender As Object) As Integer
        Dim btn = CType(sender, ButtonEdit)
        Dim grid As GridControl = CType(btn.Parent, GridControl)
        Dim view As GridView = CType(grid.MainView, GridView)
        Return view.FocusedRowHandle
    End Function

    ''' <summary>
    ''' Resolves the row's file to a path and starts a fresh preview. Whatever device was playing is
    ''' discarded first, and the current row and play flag are recorded.
    ''' </summary>
    Private Sub PlayAudio(rowIndex As Integer)
        Try
            Dim fileName As String = GridViewFileList.GetRowCellValue(rowIndex, "FileName").ToString()
            Dim filePath As String = Nothing

            ' 1. Controlla prima nelle _pendingAdditions
            If _pendingAdditions.ContainsKey(fileName) Then
                ' Unsaved additions take priority because they do not exist in the plant audio
                ' folder yet.
                filePath = _pendingAdditions(fileName)
            Else
                ' 2. Controlla nel repository VS1000
                Dim vFileId As String = _meSluRepo.seek_id_by_mnemokey(fileName)
                ' Example: "bell.wav" with SD id "12" gives "<AudioPath>\12.slu". An unknown name
                ' yields id "", so "<AudioPath>\.slu" is tried, is not found, and the search moves
                ' on.
                filePath = Path.Combine(_plant.AudioPath, vFileId & ".slu")
                If Not File.Exists(filePath) Then
                    ' Controlla nella coda temporanea dei file SD (_tempSDPathQueue)
                    For Each sd In _tempSDPathQueue
                        If _meSluRepo.seek_id_by_mnemokey(fileName) = sd.id Then
                            filePath = sd.path
                            Exit For
                        End If
                    Next
                End If

                ' Order of lookup after the SD steps: "<zone id>.zac" on disk, then the zone
                ' queue, and finally the bare file name in the audio folder. The first existing
                ' path wins.
                If Not File.Exists(filePath) Then
                    ' 3. Controlla nel repository delle zone (_tempZACPathQueue)
                    vFileId = _meZacRepo.seek_id_by_mnemokey(fileName)
                    filePath = Path.Combine(_plant.AudioPath, vFileId & ".zac")

                    If Not File.Exists(filePath) Then

                        For Each zac In _tempZACPathQueue
                            If _meZacRepo.seek_id_by_mnemokey(fileName) = zac.id Then
                                filePath = zac.path
                                Exit For
                            End If
                        Next
                    End If
                End If

                ' 4. Se non trovato, usa il percorso diretto
                If Not File.Exists(filePath) Then
                    filePath = Path.Combine(_plant.AudioPath, fileName)
                End If
            End If

            ' Interrompe l'audio attualmente in riproduzione
            If audioOutput IsNot Nothing Then
                ' Detaching first keeps this Stop from running the stop handler, which would
                ' otherwise clear currentRowIndex and currentButton that the play click has just
                ' set.
                RemoveHandler audioOutput.PlaybackStopped, AddressOf audioOutput_PlaybackStopped
                audioOutput.Stop()
                audioOutput.Dispose()
                audioOutput = Nothing
            End If

            ' Pulisce audioReader se preesistente
            If audioReader IsNot Nothing Then
                audioReader.Dispose()
                audioReader = Nothing
            End If

            ' Configura nuovo audioReader e audioOutput
            audioReader = New AudioFileReader(filePath)
            audioOutput = New WaveOutEvent()
            AddHandler audioOutput.PlaybackStopped, AddressOf audioOutput_PlaybackStopped
            ' Init must come before Play. A missing or unreadable file throws at the
            ' AudioFileReader constructor, before any new device exists.
            audioOutput.Init(audioReader)
            isManualStop = False
            audioOutput.Play()

            ' Memorizza lo stato
            currentRowIndex = rowIndex
            audioPlayState(rowIndex) = True

        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", "An error occurred while playing the audio: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.Info)
            LoggerHelper.Log.Error("An error occurred while playing the audio: " & ex.ToString())
        End Try
    End Sub

    Private Sub UpdateButtonIcon(sender As Object, isPlaying As Boolean)
        Dim btn = CType(sender, ButtonEdit)
        If isPlaying Then
            ' Only the first button of the editor carries the icon. It shows stop while playing
            ' and play otherwise.
            btn.Properties.Buttons(0).ImageOptions.SvgImage = My.Resources._stop
        Else
            btn.Properties.Buttons(0).ImageOptions.SvgImage = My.Resources.play
        End If
    End Sub


    ''' <summary>
    ''' Refuses to delete a file still used by SD destinations or by an enabled zone message, and
    ''' lists every user found. Otherwise, after a Yes, it queues the name for deletion and removes
    ''' the row from the grid only.
    ''' </summary>
    Private Sub BtnEditDelete_ButtonClick(sender As Object, e As ButtonPressedEventArgs) Handles BtnEditDelete.ButtonClick
        Try
            If Not IsNothing(GridViewFileList.GetFocusedRowCellValue("FileName")) Then
                Dim wavtoDel As String = CType(GridViewFileList.GetFocusedRowCellValue("FileName"), String)
                Dim flgUsedAudio As Boolean = False
                Dim flgUsedWav As Boolean = False
                Dim s As String = ""
                ' The SD usage check runs only for rows flagged SavedSD. Unsaved SD files cannot
                ' yet be referenced.
                If CType(GridViewFileList.GetFocusedRowCellValue("SavedSD"), Boolean) Then
                    Dim callerList As Types.UsedDestinations = Funzioni.get_wav_utilization(wavtoDel, _plant)
                    If (callerList.isUsed) Then
                        s = s & vbNewLine & callerList.get_text
                        flgUsedAudio = True
                    End If
                End If
                ' Every zone is scanned when either zone-message column holds a value. A match
                ' counts only when that message slot is enabled.
                If (Not IsNothing(GridViewFileList.GetFocusedRowCellValue("ZonesMex1")) OrElse Not IsNothing(GridViewFileList.GetFocusedRowCellValue("ZonesMex2"))) Then
                    For Each zac In _plant.get_all_zacs
                        If zac.Message1.enable AndAlso zac.Message1.msgfile = wavtoDel Then
                            s = s & vbNewLine & zac.name & " : MSG 0"
                            flgUsedWav = True
                        End If
                        If zac.Message2.enable AndAlso zac.Message2.msgfile = wavtoDel Then
                            s = s & vbNewLine & zac.name & " : MSG 1"
                            flgUsedWav = True
                        End If

                    Next
                End If
                If flgUsedAudio OrElse flgUsedWav Then
                    FlyoutMessageHelper.Show("Warning".Localize(), "Impossible to remove the file. It's used by".Localize() & " : " & s, FlyoutMessageHelper.FlyoutMessageType.Info)
                Else
                    If FlyoutMessageHelper.Show("Warning".Localize(), "The operation can not be undone. Continue anyway?".Localize(), FlyoutMessageHelper.FlyoutMessageType.YesNo) = DialogResult.Yes Then

                        If Not _pendingDeletions.Contains(wavtoDel) Then
                            _pendingDeletions.Add(wavtoDel)
                        End If

                        ' The row is removed from the grid, but the disk files stay until
                        ' RemoveUnnecessaryFilesFromGrid runs and finds the name no longer listed.
                        GridViewFileList.DeleteRow(GridViewFileList.FocusedRowHandle)
                        MarkUnsavedChanges()
                        LoggerHelper.LogActivity("File deleted successfully")

                    End If
                End If


            End If
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", "An error occurred while BtnEditDelete_ButtonClick: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.Info)
            LoggerHelper.Log.Error("An error occurred while BtnEditDelete_ButtonClick " & ex.ToString())
        End Try
    End Sub

#Region "ILocalizable"
    Public Function GetSluAudio() As ICollection
        Return _meSluRepo.list_of_mnemokeys()
    End Function

    Public Function GetZacAudio() As ICollection
        Return _meZacRepo.list_of_mnemokeys()
    End Function

#End Region


#Region "Support Functions"


    ''' <summary>
    ''' For each input name, takes the first table row whose ZoneName matches it exactly,
    ''' case-sensitively, and maps that row's Id to the name. Names with no row are skipped.
    ''' </summary>
    Private Function getDictionaryFromDataTable(inputArray As String(), dataTable As DataTable) As Dictionary(Of String, String)
        Try
            ' Crea il dizionario di output
            Dim resultDictionary As New Dictionary(Of String, String)

            ' Itera attraverso l'array di input
            For Each item In inputArray
                ' Cerca il ZoneName nel datatable
                For Each row As DataRow In dataTable.Rows
                    If row("ZoneName").ToString() = item Then
                        ' Aggiunge l'ID e lo ZoneName al dizionario
                        resultDictionary.Add(row("Id").ToString(), row("ZoneName").ToString())
                        ' A repeated Id would make Add throw. The catch then shows the error, and
                        ' the function returns Nothing because no value is returned on that path.
                        Exit For ' Termina la ricerca una volta trovato lo ZoneName
                    End If
                Next
            Next

            Return resultDictionary
        Catch ex As Exception
            LoggerHelper.LogError("An error occurred: " & ex.Message)
            FlyoutMessageHelper.Show("Error", "An error occurred while getDictionaryFromDataTable: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.Info)

        End Try
    End Function

    ''' <summary>
    ''' Deletes every file in the plant audio folder that neither the grid nor the conf maps tie to
    ''' a listed file, keeping .conf files themselves. Failures are logged and never shown to the
    ''' user.
    ''' </summary>
    Private Sub RemoveUnnecessaryFilesFromGrid()
        Try
            ' Step 1: Ottieni i riferimenti ai file presenti nella griglia
            Dim validFileNames As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

            ' Names are stored without extension and compared case-insensitively. A grid entry
            ' "bell.wav" therefore also keeps "bell.mp3" or "BELL.zac".
            For Each row As DataRow In DirectCast(GridControlFileList.DataSource, DataTable).Rows
                Dim fileName = row("FileName").ToString()
                If Not String.IsNullOrEmpty(fileName) Then
                    validFileNames.Add(Path.GetFileNameWithoutExtension(fileName))
                End If
            Next

            ' Step 2: Mappa degli oversound: chiave (ID file associati alla griglia) → nome oversound
            Dim sluMap = LoadConfKeyValueMap(Path.Combine(_plant.AudioPath, "msg_slu.conf"))
            Dim zacMap = LoadConfKeyValueMap(Path.Combine(_plant.AudioPath, "msg_zac.conf"))

            ' Step 3: Inizializza gli ID da rimuovere da conf
            Dim keysToRemoveSlu As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            Dim keysToRemoveZac As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

            ' Despite their names, the keysToRemove sets hold files to keep. Example: a grid entry
            ' "bell.wav" and a msg_slu.conf pair Key "bell.wav", Value "12" keep "12.slu".
            For Each kvp In sluMap
                If validFileNames.Contains(Path.GetFileNameWithoutExtension(kvp.Key)) Then
                    keysToRemoveSlu.Add(kvp.Value & ".slu")
                End If
            Next

            For Each kvp In zacMap
                If validFileNames.Contains(Path.GetFileNameWithoutExtension(kvp.Key)) Then
                    keysToRemoveZac.Add(kvp.Value & ".zac")
                End If
            Next

            ' Step 4: Elimina file .slu / .zac / .wav non validi
            For Each filePath In Directory.GetFiles(_plant.AudioPath)
                Dim fileNameWithExt = Path.GetFileName(filePath)
                Dim ext = Path.GetExtension(filePath).ToLower()

                If ext = ".conf" Then Continue For

                ' Riferimenti a file presenti direttamente nella griglia
                If validFileNames.Contains(Path.GetFileNameWithoutExtension(fileNameWithExt)) Then Continue For

                ' Riferimenti da .conf associati a oversound (per SLU o ZAC)
                If ext = ".slu" AndAlso keysToRemoveSlu.Contains(fileNameWithExt) Then Continue For
                If ext = ".zac" AndAlso keysToRemoveZac.Contains(fileNameWithExt) Then Continue For

                ' File non associato: cancella
                Try
                    File.Delete(filePath)
                    LoggerHelper.LogActivity("Deleted unused file: " & filePath)
                Catch ex As Exception
                    LoggerHelper.Log.Error("Failed to delete file: " & filePath & " - " & ex.Message)
                End Try
            Next

        Catch ex As Exception
            LoggerHelper.Log.Error("Error in RemoveUnnecessaryFilesFromGrid: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads an XML file whose root children each carry Key and Value child elements. It skips
    ''' entries where either is missing or empty, and keys match case-insensitively with later
    ''' duplicates overwriting earlier ones.
    ''' </summary>
    Private Function LoadConfKeyValueMap(confPath As String) As Dictionary(Of String, String)
        Dim map As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        Try
            ' A missing conf file, or one that fails to load, yields an empty map. The caller then
            ' keeps only files matched by the grid names.
            If File.Exists(confPath) Then
                Dim doc = XElement.Load(confPath)
                For Each item In doc.Elements()
                    Dim key = item.Element("Key")?.Value
                    Dim value = item.Element("Value")?.Value
                    If Not String.IsNullOrEmpty(key) AndAlso Not String.IsNullOrEmpty(value) Then
                        map(key) = value
                    End If
                Next
            End If
        Catch ex As Exception
            LoggerHelper.Log.Error("Failed to read conf file: " & confPath & " - " & ex.Message)
        End Try

        Return map
    End Function

#End Region

End Class
