Imports System.IO.Compression

''' <summary>
''' The SD card builder and loading a project from a card. Under Mono no folder is a removable
''' drive, so SdCardHelper.Save and Load never find the card: a folder stands for it and is handed
''' to execute, the part of Save that writes the card; for loading, the test extracts the card's
''' project into a new store folder, as Load does, and raises the event that Load raises.
''' </summary>
Public Class SdCardTests

    <Fact>
    Public Sub CardGetsTheRackAudioFilesAndTheWholeProject()
        Dim main = StartHall()
        Dim card = WriteCard()

        Assert.Equal({"001.zac", "msg_zac.conf"}, Directory.GetFiles(Path.Combine(card, "messages")).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
        Dim project = Path.Combine(card, "unzipped")
        ZipFile.ExtractToDirectory(Path.Combine(card, "Project.zip"), project)
        For Each name In {"Hall.blp", "Rack 1/Rack 1.bpp", "Rack 1/MESSAGES/Door.wav"}
            Assert.True(File.Exists(Path.Combine(project, name)), name)
        Next
        Assert.Equal("[{""Id"":1,""Name"":""Rack 1""}]", File.ReadAllText(Path.Combine(project, "racks.json")))
        Dialogs.Run(Sub() main.Close(), DialogResult.No)
    End Sub

    <Fact>
    Public Sub ProjectFromTheCardOpensFromTheNewStoreFolder()
        Dim main = StartHall()
        Dim card = WriteCard()
        Dim folder = Path.Combine(TestStore.Create(), "Hall")
        ZipFile.ExtractToDirectory(Path.Combine(card, "Project.zip"), folder)

        Dim shown = False
        Dialogs.Run(Sub() shown = SdCardHelperEvents.RaiseBlpExtracted(Path.Combine(folder, "Hall.blp"), folder), DialogResult.No)
        Assert.True(shown)
        Dim login = TestApp.Field(Of Login)(main, "_currentControl")
        TestApp.Field(Of Control)(login, "PasswordTextBox").Text = "12345"
        Dim said = Dialogs.Run(Sub() TestApp.Raise(login, "OK_Click"))
        Assert.True(said.Count = 0, String.Join(vbLf, said))

        Dim rack = Funzioni.ProjMan.get_plant_list().Single()
        Assert.Equal(Path.Combine(folder, "Rack 1"), rack.GetPathName)
        Assert.Equal(Path.Combine(folder, "Hall.blp"), Funzioni.projectFILE.FullName)
        Dialogs.Run(Sub() main.Close(), DialogResult.No)
    End Sub

    ''' <summary>Project "Hall" whose rack's messages are a compiled message, its list and a recording.</summary>
    Private Shared Function StartHall() As MainPage
        Dim main = TestApp.Start()
        TestApp.NewProject(main, "Hall")
        Dim messages = Path.Combine(Funzioni.ProjMan.get_plant_list().Single().GetPathName, "MESSAGES")
        For Each name In {"001.zac", "msg_zac.conf", "Door.wav"}
            File.WriteAllText(Path.Combine(messages, name), name)
        Next
        Return main
    End Function

    ''' <summary>Writes the rack onto a new folder standing for the card, as Save does.</summary>
    Private Shared Function WriteCard() As String
        Dim card = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "selrovio-card", Guid.NewGuid().ToString("N"))).FullName
        Dim rack = New DirectoryInfo(Funzioni.ProjMan.get_plant_list().Single().GetPathName)
        Dim said = Dialogs.Run(Sub() GetType(SdCardHelper).GetMethod("execute", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, {New DirectoryInfo(card), rack}))
        Assert.True(said.Count = 0, String.Join(vbLf, said))
        Return card
    End Function
End Class
