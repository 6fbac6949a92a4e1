Imports System.ComponentModel
Imports System.IO
Imports System.IO.Compression
Imports TORVEREX

Public Class AutoSavePrameters
    Implements ILocalizable

    ''' <summary>
    ''' Set only by btnSave_Click, and PerformBackup checks this flag rather than
    ''' AutoSaveSettings.AutosaveEnabled, so ticks and project-open backups return at once until
    ''' Apply has been pressed in this process.
    ''' </summary>
    Public Shared autosaveEnabled As Boolean = False

    ''' <summary>
    ''' Copied from AutoSaveSettings on Apply; PerformBackup reads AutoSaveSettings.BackupFolder
    ''' directly through a local of the same name.
    ''' </summary>
    Private backupFolder As String = ""
    Private autosaveMinutes As Integer = 0

    ''' <summary>
    ''' Raised by the two buttons so the hosting form can close or swap the panel; no handler here
    ''' reacts to them.
    ''' </summary>
    Public Event DiscardClicked As EventHandler
    Public Delegate Sub SaveCompletedEventHandler()
    Public Event SaveCompleted As SaveCompletedEventHandler

    Private Sub AutoSavePrameters_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try

            ' The guard flags live in AutoSaveSettings, so loading this panel again does not add a
            ' second ProjectOpened or Tick handler, which would run two backups per event.
            If Not AutoSaveSettings.ProjectOpenedHandlerAttached Then
                AddHandler MainPage.ProjectOpened, AddressOf OnProjectOpened
                AutoSaveSettings.ProjectOpenedHandlerAttached = True
            End If

            ' If this changes Checked, ckBackup_CheckedChanged runs and sets the editors itself,
            ' before the lines below refill them from the same settings.
            ckBackup.Checked = AutoSaveSettings.AutosaveEnabled
            timeCombobox.Text = AutoSaveSettings.AutosaveMinutes.ToString()
            CopiesCombobox.Text = AutoSaveSettings.AutosaveCopies.ToString()
            NewPath.Text = AutoSaveSettings.BackupFolder

            timeCombobox.Enabled = ckBackup.Checked
            CopiesCombobox.Enabled = ckBackup.Checked
            NewPath.Enabled = ckBackup.Checked

            If Not AutoSaveSettings.HandlerAttached Then
                AddHandler AutoSaveSettings.AutoSaveTimer.Tick, AddressOf PerformBackup
                AutoSaveSettings.HandlerAttached = True
            End If

            Localize()

            AddHandler Translator.CultureChanged, AddressOf OnCultureChanged
            AddHandler Me.Disposed, Sub() RemoveHandler Translator.CultureChanged, AddressOf OnCultureChanged
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub OnCultureChanged()
        Localize()
    End Sub

    ''' <summary>
    ''' Backs up as soon as a project opens so a copy exists before the first tick; the interval is
    ''' minutes times 60000, e.g. 60 gives 3,600,000 ms.
    ''' </summary>
    Private Sub OnProjectOpened()

        If AutoSaveSettings.AutosaveEnabled Then
            AutoSaveSettings.AutoSaveTimer.Interval = AutoSaveSettings.AutosaveMinutes * 60 * 1000
            AutoSaveSettings.AutoSaveTimer.Start()
            PerformBackup(Nothing, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' A project counts as loaded when it has a non-blank name or at least one plant; any exception
    ''' while reading either is treated as not loaded.
    ''' </summary>
    Private Function IsProjectLoaded() As Boolean

        If Funzioni.ProjMan Is Nothing Then
            Return False
        End If

        Try
            If Not String.IsNullOrWhiteSpace(Funzioni.ProjMan.get_project_info().projname) Then
                Return True
            End If

            If Funzioni.ProjMan.get_plant_count() > 0 Then
                Return True
            End If

            Return False
        Catch ex As Exception
            Return False
        End Try

    End Function

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click

        Try
            AutoSaveSettings.AutosaveEnabled = Me.ckBackup.Checked
            ' Integer.Parse throws on an empty or non-numeric text, which skips the rest and shows
            ' the error message instead.
            AutoSaveSettings.AutosaveMinutes = Integer.Parse(Me.timeCombobox.Text)
            AutoSaveSettings.AutosaveCopies = Integer.Parse(Me.CopiesCombobox.Text)
            AutoSaveSettings.BackupFolder = Me.NewPath.Text

            ' Stopped first so a new interval takes effect on restart; when backup is off or no
            ' project is loaded the timer stays stopped.
            AutoSaveSettings.AutoSaveTimer.Stop()

            autosaveMinutes = AutoSaveSettings.AutosaveMinutes
            backupFolder = AutoSaveSettings.BackupFolder
            autosaveEnabled = AutoSaveSettings.AutosaveEnabled

            ' Runs even when backup is disabled, so an empty folder text makes CreateDirectory
            ' throw and lands in the catch.
            If Not Directory.Exists(backupFolder) Then
                Directory.CreateDirectory(backupFolder)
            End If

            If AutoSaveSettings.AutosaveEnabled AndAlso IsProjectLoaded() Then
                AutoSaveSettings.AutoSaveTimer.Interval = AutoSaveSettings.AutosaveMinutes * 60 * 1000
                AutoSaveSettings.AutoSaveTimer.Start()
                PerformBackup(Nothing, Nothing)
            End If

            RaiseEvent SaveCompleted()
        Catch ex As Exception
            MsgBox("Error while enabling autosave: " & ex.Message)
        End Try

    End Sub

    Private Sub btnDiscard_Click(sender As Object, e As EventArgs) Handles btnDiscard.Click

        RaiseEvent DiscardClicked(Me, EventArgs.Empty)

    End Sub

    ''' <summary>
    ''' With isSaveAs True files are copied; with False each source file is deleted after its copy.
    ''' Only IOException is retried, up to five attempts 500 ms apart.
    ''' </summary>
    Private Sub CopyDir(sourceDir As String, destDir As String, Optional isSaveAs As Boolean = False)
        If Not Directory.Exists(destDir) Then Directory.CreateDirectory(destDir)

        ' GetFiles throws if sourceDir is missing; that exception is outside the retry and ends
        ' the whole backup in PerformBackup's handler.
        For Each sourceFile In Directory.GetFiles(sourceDir)
            Dim destFile = Path.Combine(destDir, Path.GetFileName(sourceFile))
            Dim retry As Boolean = False
            Dim retryCount As Integer = 0
            While Not retry AndAlso retryCount < 5
                Try
                    File.Copy(sourceFile, destFile, True)
                    If Not isSaveAs Then
                        File.Delete(sourceFile)
                    End If
                    retry = True
                Catch ex As IOException
                    Console.WriteLine("Error moving file: " & ex.Message)
                    Threading.Thread.Sleep(500)
                    retryCount += 1
                End Try
            End While
            If Not retry Then
                Console.WriteLine("Failed to move file: " & sourceFile)
            End If
        Next

        For Each subDir In Directory.GetDirectories(sourceDir)
            Dim destSubDir = Path.Combine(destDir, Path.GetFileName(subDir))
            CopyDir(subDir, destSubDir, isSaveAs)
        Next
    End Sub

    Private Sub PerformBackup(sender As Object, e As EventArgs)

        Try
            ' Exit the function if autosaveEnabled is false
            If Not autosaveEnabled Then
                Return
            End If

            Dim projectName As String = Funzioni.ProjMan.get_project_info().projname
            ' One temp folder per project name; it is emptied first so files from an earlier run
            ' do not end up in this archive.
            Dim tempPath As String = Path.Combine(Path.GetTempPath(), "SELROVIO_TempBackup_" & projectName)

            Dim backupFolder As String = AutoSaveSettings.BackupFolder
            Dim copiesCount As Integer = AutoSaveSettings.AutosaveCopies

            If Directory.Exists(tempPath) Then
                Directory.Delete(tempPath, True)
            End If

            Directory.CreateDirectory(tempPath)

            Dim plantlist = Funzioni.ProjMan.get_plant_list()

            If plantlist IsNot Nothing Then
                For x As Integer = 0 To plantlist.Count - 1
                    Dim oplant = plantlist(x)
                    ' Each plant is given a path under the temp folder before Save, and the
                    ' changed item is written back into the list.
                    oplant.SetPathName(Path.Combine(tempPath, Funzioni.ProjMan.myAudio.INFO.projname, oplant.GetName))

                    plantlist(x) = oplant

                    Dim originalMessagesDir As String = Path.Combine(Funzioni.projectDIR.FullName, oplant.GetName, "MESSAGES")
                    Dim tempMessagesDir As String = Path.Combine(Path.Combine(tempPath, Funzioni.ProjMan.myAudio.INFO.projname), oplant.GetName, "MESSAGES")

                    CopyDir(originalMessagesDir, tempMessagesDir, True)
                Next x
            End If

            ' The project's save is pointed at the temp folder, so what it writes there is zipped
            ' with the copied MESSAGES folders.
            Funzioni.ProjMan.Save(tempPath)


            Dim zipName As String
            ' The yyyyMMdd_HHmmss stamp keeps names unique at one-second resolution and makes the
            ' projectName_ prefix that the pruning step below filters on.
            zipName = projectName & "_" & DateTime.Now.ToString("yyyyMMdd_HHmmss") & ".zip"

            Using archive As ZipArchive = ZipFile.Open(Path.Combine(backupFolder, zipName), ZipArchiveMode.Create)
                For Each filePath As String In Directory.GetFiles(tempPath, "*.*", SearchOption.AllDirectories)
                    If Not filePath.ToLower().Contains("\logfiles\") Then
                        ' tempPath has no trailing separator, so +1 drops the backslash: a file at
                        ' tempPath\Demo\P1\MESSAGES\a.wav becomes the entry
                        ' Demo\P1\MESSAGES\a.wav.
                        Dim entryName As String = filePath.Substring(tempPath.Length + 1)
                        ZipFileExtensions.CreateEntryFromFile(archive, filePath, entryName)
                    End If
                Next
            End Using

            ' Sorted by creation time ascending, so First() is the oldest archive of this project;
            ' other projects' archives in the same folder are left alone.
            Dim backupFiles = New DirectoryInfo(backupFolder) _
                            .GetFiles("*.zip") _
                            .Where(Function(f) f.Name.StartsWith(projectName & "_")) _
                            .OrderBy(Function(f) f.CreationTime) _
                            .ToList()

            ' One archive is removed per run: with 3 copies allowed and 4 archives present, only
            ' the oldest is deleted.
            If backupFiles.Count > copiesCount Then
                File.Delete(backupFiles.First().FullName)
            End If

        Catch ex As Exception
            MsgBox("AutoSave error: " & ex.Message)
        End Try
    End Sub

    Private Sub NewPath_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles NewPath.ButtonClick
        Dim dialog As New FolderBrowserDialog()
        dialog.Description = "Select new default store path".Localize()

        If dialog.ShowDialog() = DialogResult.OK Then
            NewPath.Text = dialog.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Turning backup on refills the editors from the stored settings; turning it off shows
    ''' defaults of 60 minutes, 10 copies and a Backup folder under the default store path. Nothing
    ''' is stored until Apply.
    ''' </summary>
    Private Sub ckBackup_CheckedChanged(sender As Object, e As EventArgs) Handles ckBackup.CheckedChanged
        timeCombobox.Enabled = ckBackup.Checked
        CopiesCombobox.Enabled = ckBackup.Checked
        NewPath.Enabled = ckBackup.Checked

        If ckBackup.Checked Then
            Me.timeCombobox.EditValue = AutoSaveSettings.AutosaveMinutes
            Me.CopiesCombobox.EditValue = AutoSaveSettings.AutosaveCopies
            NewPath.Text = AutoSaveSettings.BackupFolder
        Else
            Me.timeCombobox.EditValue = 60
            Me.CopiesCombobox.EditValue = 10
            NewPath.Text = Path.Combine(SettingsManager.getDEFAULT_STORE_PATH(), "Backup")
        End If
    End Sub

    ''' <summary>
    ''' Called at load and on every culture change to reset captions in the current language.
    ''' </summary>
    Public Sub Localize() Implements ILocalizable.Localize
        Me.ckBackup.Text = "Enable Backup Functionality".Localize()
        Me.LayoutControlItem2.Text = "Time of AutoSave (minutes):".Localize()
        Me.LayoutControlItem6.Text = "Number of copies:".Localize()
        Me.LayoutControlItem3.Text = "BackUp folder".Localize()

        Me.btnSave.Text = "Apply".Localize()
        Me.btnDiscard.Text = "Discard".Localize()
    End Sub
End Class
