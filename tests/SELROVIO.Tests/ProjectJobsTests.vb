''' <summary>
''' The project jobs of the main window: new project, open, save.
''' </summary>
Public Class ProjectJobsTests

    <Fact>
    Public Sub NewProjectCreatesItsFolderFileAndFirstRack()
        Dim main = TestApp.Start()
        Dim said = TestApp.NewProject(main, "Hall")
        Assert.True(said.Count = 0, String.Join(vbLf, said))
        Dim store = SettingsManager.getDEFAULT_STORE_PATH()
        Assert.True(File.Exists(Path.Combine(store, "Hall", "Hall.blp")))
        Assert.Equal(1, Funzioni.ProjMan.get_plant_list().Count)
        Assert.True(File.Exists(Funzioni.ProjMan.get_plant_list()(0).FullName.Replace("\", "/")))
        main.Close()
    End Sub
End Class
