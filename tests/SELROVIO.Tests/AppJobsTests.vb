' Each test drives the real program: TestApp starts the main window and usually creates a project
' named "Hall", and private handlers are raised by name. Dialogs.Run answers every modal window
' the step opens, and its fill callback first types values into the dialog's private fields.
' Results are read back from disk, either from the store folder, the project file through ProjMan,
' or the settings file the program writes. Most tests close the window with No so nothing is saved
' again. The notifier test instead launches the executable under mono as a child process with its
' own temporary config folders.
Imports System.IO.Compression

''' <summary>
''' The program's own jobs: start-up edition, language, closing, store folder, backup and default
''' zone parameters.
''' </summary>
Public Class AppJobsTests

    <Fact>
    Public Sub NotifierSwitchStartsTheNotifierEdition()
        ' A new GUID-named folder each run, so a user.config left behind by an earlier run cannot
        ' satisfy the search below.
        Dim home = Path.Combine(Path.GetTempPath(), "selrovio-tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(home)
        ' UseShellExecute must be False for the EnvironmentVariables set next to reach the child
        ' process.
        Dim start As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SELROVIO.exe") & """ -notifier") With {.UseShellExecute = False}
        ' Both XDG folders point at the temporary home, so the child writes its settings there
        ' rather than into the real user's configuration.
        start.EnvironmentVariables("XDG_CONFIG_HOME") = home
        start.EnvironmentVariables("XDG_DATA_HOME") = home
        Dim written = False
        Using program = Process.Start(start)
            ' At most 600 polls with 100 ms sleeps, about one minute, stopping early once the
            ' value appears or the process exits on its own.
            For i = 1 To 600
                ' The search is recursive because the settings file sits in subfolders of the
                ' config home; a file counts only once it holds the Notifier value.
                written = Directory.GetFiles(home, "user.config", SearchOption.AllDirectories).Any(Function(f) File.ReadAllText(f).Contains("<value>Notifier</value>"))
                If written OrElse program.HasExited Then Exit For
                Threading.Thread.Sleep(100)
            Next
            ' The program keeps running after writing the setting, so it is killed here; Using
            ' then releases the process handle.
            If Not program.HasExited Then program.Kill()
        End Using
        Assert.True(written)
    End Sub

    <Fact>
    Public Sub ChoosingItalianTranslatesTheMenus()
        Dim main = TestApp.Start()
        ' The combo's items are culture display names, so assigning a CultureInfo's DisplayName
        ' selects that language.
        Dim languages = TestApp.Field(Of DevExpress.XtraEditors.ComboBoxEdit)(main, "languageCmb")
        ' The EV6Z page's AUX 1 equaliser keeps its own name.
        Assert.Empty(TestApp.NewProject(main, "Hall"))
        TestApp.Focus(main, Function(n) n.TypeComponent = TypeComponent.EV6Z)
        ' Walks private fields from the shown page to its input equaliser and then to the AUX 1
        ' control.
        Dim aux = TestApp.Field(Of EqualizerComboBox)(TestApp.Field(Of InputEquilizer)(TestApp.Field(Of Control)(main, "_currentControl"), "InputEquilizer1"), "EqualizerAux1")
        Try
            ' Run through Dialogs so any message the language switch opens is answered instead of
            ' blocking the test.
            Dialogs.Run(Sub() languages.SelectedItem = New Globalization.CultureInfo("it-IT").DisplayName)
            Assert.Equal("Apri", TestApp.Field(Of DevExpress.XtraBars.Navigation.AccordionControlElement)(main, "btnOpen").Text)
            Assert.Equal("Strumenti", TestApp.Field(Of DevExpress.XtraBars.Navigation.AccordionControlElement)(main, "Tool").Text)
            Assert.Equal("AUX 1", TestApp.Field(Of Control)(aux, "lblName").Text)
        Finally
            ' Restoring English in Finally keeps later tests on English captions even when an
            ' assertion above fails.
            Dialogs.Run(Sub() languages.SelectedItem = New Globalization.CultureInfo("en-US").DisplayName)
        End Try
        Assert.Equal("Open", TestApp.Field(Of DevExpress.XtraBars.Navigation.AccordionControlElement)(main, "btnOpen").Text)
        Dialogs.Run(Sub() main.Close(), DialogResult.No)
    End Sub

    <Fact>
    Public Sub ClosingAsksToSaveCancelKeepsTheWindowYesSaves()
        Dim main = TestApp.Start()
        TestApp.NewProject(main, "Hall")
        TestApp.Focus(main, Function(n) True)
        Dim info = Funzioni.ProjMan.get_project_info()
        info.projauth = "Ann"
        Funzioni.ProjMan.set_project_info(info)
        ' Reads the Author element from the .blp file on disk at each call, so it reflects what
        ' was saved, not the in-memory info.
        Dim author = Function() Funzioni.ProjMan.open_raw_project(Path.Combine(SettingsManager.getDEFAULT_STORE_PATH(), "Hall", "Hall.blp"))("BPLOOPAUDIOPROJ")("Informations")("Author").InnerText

        ' Cancel on the exit question must keep the window open and leave the saved author
        ' unchanged.
        Assert.Contains(Dialogs.Run(Sub() main.Close(), DialogResult.Cancel), Function(s) s.StartsWith("Save current project before exiting?"))
        Assert.False(main.IsDisposed)
        Assert.NotEqual("Ann", author())
        ' Yes saves before closing, so the file on disk now holds the new author.
        Dialogs.Run(Sub() main.Close(), DialogResult.Yes)
        Assert.True(main.IsDisposed)
        Assert.Equal("Ann", author())
    End Sub

    <Fact>
    Public Sub StoreFolderKeepsTheProjectWhenChosenAgainAndMovesItToANewOne()
        Dim main = TestApp.Start()
        TestApp.NewProject(main, "Hall")
        Dim rack = Funzioni.ProjMan.get_plant_list()(0).GetName
        Dim store = SettingsManager.getDEFAULT_STORE_PATH()
        ' An extra file that the program does not write itself shows that the whole project folder
        ' is carried over.
        File.WriteAllText(Path.Combine(store, "Hall", rack, "MESSAGES", "m.txt"), "")
        Dim target = NewFolder()
        ' The current folder is chosen first, which must leave the project in place, and then a
        ' new folder, which must move it there.
        For Each folder In {store, target}
            Dialogs.Run(Sub() TestApp.Raise(main, "ChangeStoreFolder_Click"),
                        fill:=Sub(f)
                                  For Each c In f.Controls.OfType(Of DefaultStorePathConfig)()
                                      ' Typed into the dialog's NewPath field before its OK button
                                      ' is pressed.
                                      TestApp.Field(Of Control)(c, "NewPath").Text = folder
                                  Next
                              End Sub)
            Assert.Equal(folder, SettingsManager.getDEFAULT_STORE_PATH())
            Assert.True(File.Exists(Path.Combine(folder, "Hall", rack, "MESSAGES", "m.txt")))
        Next
        Assert.Empty(Dialogs.Run(Sub() TestApp.Raise(main, "btnSave_Click")))
        ' After the move and save, the old store no longer holds the project folder.
        Assert.False(Directory.Exists(Path.Combine(store, "Hall")))
        Assert.True(File.Exists(Path.Combine(target, "Hall", "Hall.blp")))
        Assert.True(File.Exists(Path.Combine(target, "Hall", rack, rack & ".bpp")))
        Dialogs.Run(Sub() main.Close(), DialogResult.No)
    End Sub

    <Fact>
    Public Sub BackupZipsTheOpenProjectAndDropsItsOldestCopyBeyondTheNumberAsked()
        Dim main = TestApp.Start()
        TestApp.NewProject(main, "Hall")
        Dim rack = Funzioni.ProjMan.get_plant_list()(0).GetName
        ' A nested sub folder checks that the zip keeps the rack's subfolders.
        Dim msgs = Directory.CreateDirectory(Path.Combine(SettingsManager.getDEFAULT_STORE_PATH(), "Hall", rack, "MESSAGES", "sub")).FullName
        File.WriteAllText(Path.Combine(msgs, "m.txt"), "")
        Dim backup = NewFolder()
        ' Two old zips dated 2000, one of this project and one of another; with one copy asked,
        ' only the Hall one may be dropped.
        For Each old In {"Hall_20000101_000000.zip", "Other_20000101_000000.zip"}
            File.WriteAllText(Path.Combine(backup, old), "")
            ' Creation and write times are both set, so the old file is the oldest whichever
            ' timestamp the backup compares.
            File.SetCreationTime(Path.Combine(backup, old), New Date(2000, 1, 1))
            File.SetLastWriteTime(Path.Combine(backup, old), New Date(2000, 1, 1))
        Next
        Dim said = Dialogs.Run(Sub() TestApp.Raise(main, "AutoSaveBtn_Click"),
                               fill:=Sub(f)
                                         For Each c In f.Controls.OfType(Of AutoSavePrameters)()
                                             TestApp.Field(Of DevExpress.XtraEditors.CheckEdit)(c, "ckBackup").Checked = True
                                             TestApp.Field(Of Control)(c, "CopiesCombobox").Text = "1"
                                             TestApp.Field(Of Control)(c, "NewPath").Text = backup
                                         Next
                                     End Sub)

        ' The dialog texts are shown on failure.
        Assert.True(said.Count = 1, String.Join(vbLf, said))
        ' Sorted by name, the new Hall_ zip comes before Other_ (H before O), so zips(0) is the
        ' fresh backup and zips(1) the other project's survivor.
        Dim zips = Directory.GetFiles(backup).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToList()
        Assert.Equal(2, zips.Count)
        Assert.Equal("Other_20000101_000000.zip", zips(1))
        Using zip = ZipFile.OpenRead(Path.Combine(backup, zips(0)))
            ' Separators are normalised so the entry names compare the same whether the archive
            ' stored backslashes or slashes.
            Dim names = zip.Entries.Select(Function(e) e.FullName.Replace("\", "/")).ToList()
            Assert.Contains("Hall/Hall.blp", names)
            Assert.Contains($"Hall/{rack}/{rack}.bpp", names)
            Assert.Contains($"Hall/{rack}/MESSAGES/sub/m.txt", names)
        End Using
        ' The backup copies files; the originals stay in the store.
        Assert.True(File.Exists(Path.Combine(msgs, "m.txt")))
        Dialogs.Run(Sub() main.Close(), DialogResult.No)
    End Sub

    <Fact>
    Public Sub DefaultZoneParametersKeepTheEditedValues()
        Dim main = TestApp.Start()
        TestApp.NewProject(main, "Hall")
        Dim before = Funzioni.ProjMan.get_default_zac_settings()
        Dim shown = ""
        Dialogs.Run(Sub() TestApp.Raise(main, "DefaultSetting_Click"),
                    fill:=Sub(f)
                              For Each c In f.Controls.OfType(Of DefaultZac)()
                                  ' Set in the first opening; the dialog's OK button is then
                                  ' pressed by the default answer.
                                  TestApp.Field(Of Control)(c, "txtLineV").Text = "77"
                              Next
                          End Sub)
        ' A second opening reads what the dialog now shows, proving the edit was kept.
        Dialogs.Run(Sub() TestApp.Raise(main, "DefaultSetting_Click"),
                    fill:=Sub(f)
                              For Each c In f.Controls.OfType(Of DefaultZac)()
                                  shown = TestApp.Field(Of Control)(c, "txtLineV").Text
                              Next
                          End Sub)

        Dim after = Funzioni.ProjMan.get_default_zac_settings()
        Assert.Equal("77", shown)
        Assert.Equal(77, after.line_v)
        ' An untouched field keeping its value shows that only the edited default changed.
        Assert.Equal(before.delta_load, after.delta_load)
        Dialogs.Run(Sub() main.Close(), DialogResult.No)
    End Sub

    Private Function NewFolder() As String
        ' Unique per call, so tests never share a folder.
        Dim folder = Path.Combine(Path.GetTempPath(), "selrovio-tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function
End Class
