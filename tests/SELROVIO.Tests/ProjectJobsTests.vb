''' <summary>
''' The project jobs of the main window: new project, open, forgot password, save, save as.
''' </summary>
Public Class ProjectJobsTests

    ''' <summary>
    ''' Each test here starts over a new empty store folder with a new project object, because
    ''' TestApp.Start calls TestStore.Create and replaces Funzioni.ProjMan before showing the main
    ''' window.
    ''' </summary>
    <Fact>
    Public Sub NewProjectCreatesItsFolderFileAndFirstRack()
        Dim main = TestApp.Start()
        ' The returned strings are joined with line feeds as the failure text, so any message
        ' gathered while the project is created shows up in the failing test.
        Dim said = TestApp.NewProject(main, "Hall")
        Assert.True(said.Count = 0, String.Join(vbLf, said))
        ' The store path is read back from the settings that TestApp.Start pointed at this test's
        ' own folder.
        Dim store = SettingsManager.getDEFAULT_STORE_PATH()
        Assert.True(File.Exists(Path.Combine(store, "Hall", "Hall.blp")))
        Assert.Equal(1, Funzioni.ProjMan.get_plant_list().Count)
        ' Backslashes in the rack path become forward slashes so the existence check also works
        ' where a backslash is not a path separator.
        Assert.True(File.Exists(Funzioni.ProjMan.get_plant_list()(0).FullName.Replace("\", "/")))
        ' Closing runs under Dialogs.Run with DialogResult.No, so any question the close raises is
        ' answered No.
        Dialogs.Run(Sub() main.Close(), DialogResult.No)
    End Sub

    <Fact>
    Public Sub OpenRefusesAWrongPasswordAndLoadsWithTheRightOne()
        Dim main = TestApp.Start()
        ' NewProject sets the password to its default "12345", which the second sign-in below
        ' relies on.
        TestApp.NewProject(main, "Hall")
        Dim login = OpenFile(main, HallFile())

        ' A wrong password must give an "Incorrect Password" message and leave this same Login as
        ' the current control, so the retry on the next lines goes through the same view.
        Assert.Contains(SignIn(login, "54321"), Function(s) s.Contains("Incorrect Password"))
        Assert.Same(login, TestApp.Field(Of Control)(main, "_currentControl"))
        Assert.Empty(SignIn(login, "12345"))
        Assert.IsNotType(Of Login)(TestApp.Field(Of Control)(main, "_currentControl"))
        Assert.Equal("Hall", Funzioni.ProjMan.get_project_info().projname)
        Assert.Equal(1, Funzioni.ProjMan.get_plant_list().Count)
        Dialogs.Run(Sub() main.Close(), DialogResult.No)
    End Sub

    <Fact>
    Public Sub ForgotPasswordNamesTheProjectsRacksThenOnTheRightOneSavesTheNewPassword()
        ' Attach sets USB_LIB_DEVICE_DIR to a new folder; disposing the device leaves that
        ' variable set, so the next line can write device.ini inside that folder.
        TestDevice.Attach().Dispose()
        Dim ini = Path.Combine(Environment.GetEnvironmentVariable("USB_LIB_DEVICE_DIR"), "device.ini")
        File.WriteAllText(ini, "uid=7")
        Dim main = TestApp.Start()
        TestApp.NewProject(main, "Hall")
        Dim rack = Funzioni.ProjMan.get_plant_list()(0)
        ' The rack is written back into the list after its RackUID changes, so the change holds
        ' whether the list returns a copy or the same object. The save then puts the UID into the
        ' file before it is opened.
        rack.RackUID = 4096
        Funzioni.ProjMan.get_plant_list()(0) = rack
        Funzioni.ProjMan.Save("")
        Dim login = OpenFile(main, HallFile())

        ' Because the ini's uid differs from the rack's UID, the link must refuse with a message
        ' naming the project's rack and keep the Login shown.
        Assert.Contains(Dialogs.Run(Sub() TestApp.Raise(login, "link_Click")), Function(s) s.Contains("Wrong Rack. Please connect to one of the following racks: " & rack.GetName))
        Assert.Same(login, TestApp.Field(Of Control)(main, "_currentControl"))
        ' Once the ini's uid matches the rack's UID, the same link shows the ForgotPassword view
        ' instead.
        File.WriteAllText(ini, "uid=4096")
        Dialogs.Run(Sub() TestApp.Raise(login, "link_Click"))
        Dim forgot = TestApp.Field(Of ForgotPassword)(main, "_currentControl")
        TestApp.Field(Of Control)(forgot, "PasswordTextBox").Text = "abcde"
        Dialogs.Run(Sub() TestApp.Raise(forgot, "OK_Click"))

        Assert.IsNotType(Of ForgotPassword)(TestApp.Field(Of Control)(main, "_currentControl"))
        Assert.Empty(SignIn(OpenFile(main, HallFile()), "abcde"))
        Dialogs.Run(Sub() main.Close(), DialogResult.No)
    End Sub

    <Fact>
    Public Sub SaveWritesTheProjectsChangesToItsFile()
        Dim main = TestApp.Start()
        TestApp.NewProject(main, "Hall")
        ' The info is set back after it is changed, so the save writes the new author. Reopening
        ' from the file then proves it reached disk.
        Dim info = Funzioni.ProjMan.get_project_info()
        info.projauth = "Ann"
        Funzioni.ProjMan.set_project_info(info)
        Assert.Empty(Dialogs.Run(Sub() TestApp.Raise(main, "btnSave_Click")))

        SignIn(OpenFile(main, HallFile()), "12345")
        Assert.Equal("Ann", Funzioni.ProjMan.get_project_info().projauth)
        Dialogs.Run(Sub() main.Close(), DialogResult.No)
    End Sub

    <Fact>
    Public Sub SaveAsRefusesANameTakenInTheStoreThenWritesTheProjectUnderTheNewOne()
        Dim main = TestApp.Start()
        TestApp.NewProject(main, "Hall")
        Dim rack = Funzioni.ProjMan.get_plant_list()(0).GetName
        ' A nested folder holding a file under the rack's MESSAGES checks that Save As copies
        ' subfolders and leaves the source files in place.
        Dim msgs = Directory.CreateDirectory(Path.Combine(SettingsManager.getDEFAULT_STORE_PATH(), "Hall", rack, "MESSAGES", "sub")).FullName
        File.WriteAllText(Path.Combine(msgs, "m.txt"), "")
        Dim target = Path.Combine(Path.GetTempPath(), "selrovio-tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(target)
        ' Each rename form shown takes the next name: "Hall" first, which is refused as taken,
        ' then "Hall2". A third form would fail on the empty queue.
        Dim names As New Queue(Of String)({"Hall", "Hall2"})
        Dim said = Dialogs.Run(Sub() TestApp.Raise(main, "btnSaveAs_Click"), path:=target,
                               fill:=Sub(f)
                                         For Each c In f.Controls.OfType(Of RenameSaveAsControl)()
                                             TestApp.Field(Of Control)(c, "txtProjectName").Text = names.Dequeue()
                                         Next
                                     End Sub)

        Assert.Contains(said, Function(s) s.Contains("A project named 'Hall' already exists."))
        Assert.Contains(said, Function(s) s.StartsWith("Project saved"))
        Assert.True(File.Exists(Path.Combine(target, "Hall2", rack, "MESSAGES", "sub", "m.txt")))
        Assert.True(File.Exists(Path.Combine(msgs, "m.txt")))
        Assert.True(File.Exists(Path.Combine(target, "Hall2", "Hall2.blp")))
        SignIn(OpenFile(main, Path.Combine(target, "Hall2", "Hall2.blp")), "12345")
        Assert.Equal("Hall2", Funzioni.ProjMan.get_project_info().projname)
        Assert.Equal({rack}, Funzioni.ProjMan.get_plant_list().Select(Function(p) p.GetName))
        Dialogs.Run(Sub() main.Close(), DialogResult.No)
    End Sub

    <Fact>
    Public Sub OpenOfAProjectMissingItsRackFileSaysSoAndAsksForAFileAgain()
        Dim main = TestApp.Start()
        TestApp.NewProject(main, "Hall")
        ' With the rack file deleted, signing in must report the project as incomplete. The file
        ' dialog then shown again gets the same path and leads to a new Login.
        File.Delete(Funzioni.ProjMan.get_plant_list()(0).FullName.Replace("\", "/"))
        Dim login = OpenFile(main, HallFile())
        TestApp.Field(Of Control)(login, "PasswordTextBox").Text = "12345"

        Dim said = Dialogs.Run(Sub() TestApp.Raise(login, "OK_Click"), path:=HallFile())
        Assert.Contains(said, Function(s) s.Contains("This project is incomplete or corrupted"))
        Dim again = TestApp.Field(Of Control)(main, "_currentControl")
        Assert.IsType(Of Login)(again)
        Assert.NotSame(login, again)
        Dialogs.Run(Sub() main.Close(), DialogResult.No)
    End Sub

    Private Function HallFile() As String
        Return Path.Combine(SettingsManager.getDEFAULT_STORE_PATH(), "Hall", "Hall.blp")
    End Function

    ''' <summary>Open, as after a new start: the file dialog is given the file; returns the Login shown.</summary>
    Private Function OpenFile(main As MainPage, file As String) As Login
        ' A new project object makes Open start as after a fresh start, and any question Open asks
        ' is answered No. The cast on the following line fails if anything other than a Login is
        ' shown.
        Funzioni.ProjMan = New project()
        Dialogs.Run(Sub() TestApp.Raise(main, "btnOpen_Click"), DialogResult.No, file)
        Return TestApp.Field(Of Login)(main, "_currentControl")
    End Function

    ''' <summary>
    ''' An empty result means the password was accepted with no message, as the tests above check.
    ''' </summary>
    Private Function SignIn(view As Login, password As String) As List(Of String)
        TestApp.Field(Of Control)(view, "PasswordTextBox").Text = password
        Return Dialogs.Run(Sub() TestApp.Raise(view, "OK_Click"))
    End Function
End Class
