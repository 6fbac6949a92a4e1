''' <summary>
''' A project is created, saved and opened again through the library calls that New project and
''' Open make, so the .blp and the rack's .bpp must carry what was entered.
''' </summary>
Public Class ProjectFileTests

    <Fact>
    Public Sub SavedProjectOpensAgainWithItsInfoAndRack()
        Dim store = TestStore.Create()
        Dim info As New ProjectInfoModule.tINFO
        info.Reset()
        info.projname = "Hall"
        info.projauth = "Ann"
        info.Password = Funzioni.encPWD("12345")
        Funzioni.ProjMan.set_project_info(info)
        Funzioni.ProjMan.setup_project(info, "BPLOOPAUDIOPROJ")
        Funzioni.ProjMan.SetupFolderProject(New DirectoryInfo(Path.Combine(store, "Hall")))
        Dim rack As New plant.tPLANT("Rack1", "", 1, True, info)
        rack.SetPathName(Path.Combine(store, "Hall") & "\Rack1")
        Funzioni.ProjMan.add_plant(rack)
        Dim said = Dialogs.Run(Sub() Funzioni.ProjMan.Save(""))
        Assert.True(said.Count = 0, String.Join(vbLf, said))

        Dim blp = Path.Combine(store, "Hall", "Hall.blp")
        Assert.True(File.Exists(blp))
        Funzioni.ProjMan = New project()
        Funzioni.ProjMan.pre_init()
        Funzioni.ProjMan.SetupFolderProject(New FileInfo(blp))
        Funzioni.ProjMan.open_xml(blp, "BPLOOPAUDIOPROJ")

        Assert.False(Funzioni.ProjMan.myAudio.LastLoadFailed)
        Assert.Equal("Ann", Funzioni.ProjMan.get_project_info().projauth)
        Assert.Equal("12345", Funzioni.ProjMan.password)
        Assert.Equal({"Rack1"}, Funzioni.ProjMan.get_plant_list().Select(Function(p) p.GetName))
    End Sub
End Class
