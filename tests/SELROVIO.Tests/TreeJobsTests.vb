''' <summary>
''' The jobs of the tree's right-click menu: racks, units, keyboards, modules, delete, copy and
''' paste, search, and unlocking a rack.
''' </summary>
Public Class TreeJobsTests

    <Fact>
    Public Sub NewRackIsAppendedAndKeptAfterSaveAndReopen()
        Dim main = StartProject()
        Focus(main, Function(n) n.Level = TreeNodeLevel.Root)
        Dim said = Menu(main, "ToolStripMenuItem5")
        Assert.True(said.Count = 0, String.Join(vbLf, said))
        Assert.Equal({1, 2}, Racks().Select(Function(p) p.Id))
        Reopen(main)
        Assert.Equal({"Rack 1", "Rack 2"}, Racks().Select(Function(p) p.GetName))
        main.Close()
    End Sub

    <Fact>
    Public Sub Scratch()
        Dim main = StartProject()
        Dim r = Focus(main, Function(n) n.Level = TreeNodeLevel.Rack)
        Console.WriteLine("focus rack: " & String.Join(vbLf, r))
        Console.WriteLine("ctl: " & TestApp.Field(Of Object)(main, "_currentControl")?.GetType().Name)
        r = Menu(main, "TsmItemAddEV8Z")
        Console.WriteLine("add mx8: " & String.Join(vbLf, r))
        Console.WriteLine("ecus: " & String.Join(",", Racks()(0).lista_ecu.Select(Function(e) e.name & "/" & e.bus & "/" & e.Oid)))
        r = Menu(main, "TsmItemAddBM1T")
        Console.WriteLine("add bm1t: " & String.Join(vbLf, r))
        Console.WriteLine("kbds: " & String.Join(",", Racks()(0).tastiere.Select(Function(e) e.name & "/" & e.get_busid() & "/" & e.Oid)))
        r = Focus(main, Function(n) n.TypeComponent = TypeComponent.EV6Z)
        Console.WriteLine("focus ev6z: " & String.Join(vbLf, r))
        For Each m In {"TsmItemAddMZA", "TsmItemAddMZV2", "TsmItemAddMZAB", "TsmItemAddMCM", "TsmItemAddMIU"}
            r = Menu(main, m)
            Console.WriteLine(m & ": " & String.Join(vbLf, r))
        Next
        Console.WriteLine("slots: " & String.Join(",", Racks()(0).plant_slu.slot.Cast(Of DictionaryEntry).Select(Function(e) e.Key & "=" & e.Value.GetType().Name & "/" & e.Value.name)))
        Console.WriteLine("groups: " & String.Join(";", Funzioni.ProjMan.get_user_groups().Select(Function(g) g.fakebus & ":" & String.Join(",", g.members))))
        Reopen(main)
        Console.WriteLine("after ecus: " & String.Join(",", Racks()(0).lista_ecu.Select(Function(e) e.name & "/" & e.bus & "/" & e.Oid)))
        Console.WriteLine("after kbds: " & String.Join(",", Racks()(0).tastiere.Select(Function(e) e.name & "/" & e.get_busid() & "/" & e.Oid)))
        Console.WriteLine("after slots: " & String.Join(",", Racks()(0).plant_slu.slot.Cast(Of DictionaryEntry).Select(Function(e) e.Key & "=" & e.Value.GetType().Name & "/" & e.Value.name)))
        Console.WriteLine("after groups: " & String.Join(";", Funzioni.ProjMan.get_user_groups().Select(Function(g) g.fakebus & ":" & String.Join(",", g.members))))
        main.Close()
    End Sub

    Private Shared Function StartProject() As MainPage
        Dim main = TestApp.Start()
        Dim said = TestApp.NewProject(main, "Hall")
        Assert.True(said.Count = 0, String.Join(vbLf, said))
        Return main
    End Function

    Private Shared Function Racks() As List(Of plant.tPLANT)
        Return Funzioni.ProjMan.get_plant_list()
    End Function

    Private Shared Function Tree(main As MainPage) As ComponentsTreeList
        Return TestApp.Field(Of ComponentsTreeList)(main, "ComponentTreeList")
    End Function

    ''' <summary>Focuses the first node whose record matches, as a click on it does.</summary>
    Private Shared Function Focus(main As MainPage, match As Func(Of NodeTree, Boolean), Optional answer As DialogResult = DialogResult.OK) As List(Of String)
        Dim t = TestApp.Field(Of DevExpress.XtraTreeList.TreeList)(Tree(main), "TreeList")
        Dim all As New List(Of DevExpress.XtraTreeList.Nodes.TreeListNode)
        Dim walk As Action(Of DevExpress.XtraTreeList.Nodes.TreeListNodes) =
            Sub(ns)
                For Each n In ns
                    all.Add(n)
                    walk(n.Nodes)
                Next
            End Sub
        walk(t.Nodes)
        Dim node = all.First(Function(n) match(DirectCast(t.GetDataRecordByNode(n), NodeTree)))
        Return Dialogs.Run(Sub() t.FocusedNode = node, answer)
    End Function

    ''' <summary>Opens the menu on the focused node and clicks the item, which must be offered.</summary>
    Private Shared Function Menu(main As MainPage, item As String, Optional answer As DialogResult = DialogResult.OK) As List(Of String)
        Dim t = Tree(main)
        Return Dialogs.Run(
            Sub()
                t.AddChildClicked()
                Dim it = TestApp.Field(Of ToolStripItem)(t, item)
                Assert.True(it.Available, item & " is not offered")
                it.PerformClick()
            End Sub, answer)
    End Function

    ''' <summary>Saves the project and opens it again through Open's login.</summary>
    Private Shared Sub Reopen(main As MainPage, Optional password As String = "12345")
        Dialogs.Run(Sub() TestApp.Raise(main, "btnSave_Click"))
        Dim blp = Funzioni.projectFILE.FullName
        Dialogs.Run(Sub() main.OpenBlpFile(blp, Nothing), DialogResult.No)
        Dim login = TestApp.Field(Of Login)(main, "_currentControl")
        TestApp.Field(Of Control)(login, "PasswordTextBox").Text = password
        Dim said = Dialogs.Run(Sub() TestApp.Raise(login, "OK_Click"))
        Assert.True(said.Count = 0, String.Join(vbLf, said))
    End Sub
End Class
