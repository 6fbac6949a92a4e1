Imports TORVEREX.header
Imports TORVEREX.Types
Imports TORVEREX
Imports TORVEREX.FlyoutMessageHelper

''' <summary>
''' Turns an audio file into a stored message. addSDFile checks the name and the file,
''' ConvertAndValidateFile runs ffmpeg into Funzioni.tmpDIR, and addNewSDFile registers the result
''' in the repository and queues it as a WaveRepoInfo. addSDFile and addNewSDFile report errors as a
''' flyout warning plus a log entry instead of throwing.
''' </summary>
Public Class AudioHelper
    Public Shared Sub addSDFile(fi As IO.FileInfo, audio As SdCard.AudioStructure, _meSluRepo As SdCard.tREPO, _tempSDPathQueue As Queue(Of WaveRepoInfo))
        Try
            Dim id = _meSluRepo.seek_id_by_mnemokey(fi.Name)
            ' An empty id means no message with this file name is in the repository yet; names
            ' already present are skipped without a message.
            If id = "" Then
                If Not CheckExistingFile(fi, _meSluRepo, ".slu") Then Exit Sub
                Dim w As WaveFormat = Nothing
                w.get_wave_params(fi)
                ' WAVETYPE.NONE skips the size limit and makes the converted file get added; it
                ' becomes unsigned 8-bit PCM at audio.Frequency.
                ConvertAndValidateFile(fi, "wav", WAVETYPE.NONE, audio, w, "pcm_u8", audio.Frequency, 8, _tempSDPathQueue, _meSluRepo)
            End If
        Catch ex As Exception
            Show("Error", "An error occurred while addSDFile: " & ex.Message, FlyoutMessageType.Warning)
            LoggerHelper.Log.Error("An error occurred while addSDFile " & ex.ToString())
        End Try
    End Sub

    Public Shared Sub ConvertAndValidateFile(fi As IO.FileInfo, type As String, waveType As WAVETYPE, audio As SdCard.AudioStructure, myWave As WaveFormat, codec As String, sampleRate As Integer, bitRate As String, _tempSDPathQueue As Queue(Of WaveRepoInfo), _meSluRepo As SdCard.tREPO, Optional maxSize As Long = 0)
        Dim ffmpeg_line As New System.Text.StringBuilder
        Dim output As String, argline As String
        Dim fTemp As New IO.FileInfo(fi.FullName)
        ' For bell.mp3 at rate 8000, bitRate "8", codec pcm_u8 and type wav, the arguments are -i
        ' "...\bell.mp3" -ar 8000 -ac 1 -ab 8 -acodec pcm_u8 -y "tmpDIR\bell.mp3.wav", producing
        ' mono output and overwriting any earlier file.
        ffmpeg_line.AppendFormat(" -i ""{0}"" ", fi.FullName)
        ffmpeg_line.AppendFormat(" -ar {0} -ac 1 -ab {1} -acodec {2}", sampleRate, bitRate, codec)
        Funzioni.tmpDIR.Create()
        output = $"""{IO.Path.Combine(Funzioni.tmpDIR.FullName, fTemp.Name)}.{type}"""
        ffmpeg_line.AppendFormat(" -y {0}", output)
        ' The quotes are only for the command line; the bare path goes to FileInfo and the queued
        ' entry.
        output = output.Replace("""", "")

        argline = ffmpeg_line.ToString
        Try
            Using ffmpeg_process As Process = Process.Start(New ProcessStartInfo With {
                .FileName = "ffmpeg.exe ",
                .Arguments = argline,
                .UseShellExecute = False,
                .CreateNoWindow = True,
                .WindowStyle = ProcessWindowStyle.Hidden,
                .RedirectStandardOutput = True, .RedirectStandardError = True})
                ffmpeg_process.BeginOutputReadLine()
                ffmpeg_process.BeginErrorReadLine()
                ' Polling with DoEvents keeps the window responsive while ffmpeg runs.
                While Not ffmpeg_process.HasExited
                    Application.DoEvents()
                End While
            End Using
        Catch ex As Exception
            Show("Error", "An error occurred while ConvertAndValidateFile: " & ex.Message, FlyoutMessageType.Warning)
            LoggerHelper.Log.Error("An error occurred while ConvertAndValidateFile " & ex.ToString())
            Exit Sub
        End Try

        Dim tfi As New IO.FileInfo(output)
        ' maxSize counts thousands of bytes, so 480 rejects outputs over 480000 bytes; with the
        ' default 0 any non-empty output is rejected.
        If waveType <> WAVETYPE.NONE AndAlso tfi.Length > maxSize * 1000 Then
            Show("Adding file".Localize(), "Invalid file!".Localize() & "   > 30sec", FlyoutMessageType.Warning)
            Exit Sub
        End If
        myWave.get_wave_params(tfi)
        If waveType = WAVETYPE.NONE Then
            addNewSDFile(output, audio, _meSluRepo, _tempSDPathQueue)
        End If
    End Sub

    ''' <summary>
    ''' Returns True if the file exists. Otherwise it copies back the stored file named after the
    ''' repository id for that name: C:\msg\bell.wav with id 005 is restored from C:\msg\005.slu.
    ''' </summary>
    Private Shared Function CheckExistingFile(fi As IO.FileInfo, ByRef repo As SdCard.tREPO, extension As String) As Boolean
        If Not IO.File.Exists(fi.FullName) Then
            Dim searchField = repo.seek_id_by_mnemokey(fi.Name)
            If searchField Is Nothing Then
                Return False
            End If
            Dim fn = fi.FullName.Replace(fi.Name, searchField & extension)
            If IO.File.Exists(fn) Then
                IO.File.Copy(fn, fi.FullName)
            Else
                AlertHelper.Show("warning", $"{"File is not found".Localize()} {fi.Name}", True, False)
                Console.WriteLine("File not found")
                Return False
            End If
        End If
        Return True
    End Function

    Public Shared Sub addNewSDFile(filename As String, audio As SdCard.AudioStructure, _meSluRepo As SdCard.tREPO, _tempSDPathQueue As Queue(Of WaveRepoInfo))
        Try
            Dim mnemonic As String = audio.FileName
            Dim newid As Integer = _meSluRepo.get_valid_id

            ' A negative valid_id means the repository has no free slot.
            If newid < 0 Then
                Show("adding file".Localize(), "Impossible adding the file. The maximum number of storable messages has been reached!".Localize(), FlyoutMessageType.Warning)
                Exit Sub
            End If
            ' The duplicate check uses audio.FileName, not the converted file's name, and that is
            ' the name the repository stores.
            If _meSluRepo.seek_id_by_mnemokey(mnemonic) <> "" Then
                Show("adding file".Localize(), "A message with this name already exists!!!".Localize(), FlyoutMessageType.Warning)
                Exit Sub
            End If

            Dim directory As String = IO.Path.GetDirectoryName(filename)
            Dim objShell = CreateObject("Shell.Application")
            Dim objFolder = objShell.NameSpace(directory.ToString)
            Dim objFile = objFolder.ParseName(IO.Path.GetFileName(filename))
            Dim tsl As TimeSpan
            ' The duration is a Shell folder detail parsed as a TimeSpan; if parsing fails, tsl
            ' stays zero and the message is stored with length 0.
            TimeSpan.TryParse(objFolder.GetDetailsOf(objFile, 27), tsl)

            _meSluRepo.add(mnemonic, CStr(newid), tsl.TotalSeconds)
            Dim rp As WaveRepoInfo
            With rp
                ' The queued id is zero-padded to three digits (7 becomes "007"), while the
                ' repository gets the unpadded "7".
                .id = newid.ToString.PadLeft(3, "0"c)
                .path = filename
                .audiolen = tsl.TotalSeconds
            End With
            _tempSDPathQueue.Enqueue(rp)
        Catch ex As Exception
            Show("Error", "An error occurred while addNewSDFile: " & ex.Message, FlyoutMessageType.Warning)
            LoggerHelper.Log.Error("An error occurred while addNewSDFile " & ex.ToString())
        End Try
    End Sub
End Class
