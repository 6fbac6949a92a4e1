Public Class ToolJobsTests
    <Fact>
    Public Sub Probe()
        Dim main = TestApp.Start()
        TestApp.NewProject(main, "Hall")
        Dim tree = TestApp.Field(Of ComponentsTreeList)(main, "ComponentTreeList")
        Dim all As New List(Of DevExpress.XtraTreeList.Nodes.TreeListNode)
        Dim walk As Action(Of DevExpress.XtraTreeList.Nodes.TreeListNodes) = Sub(ns)
                                                                                 For Each n In ns
                                                                                     all.Add(n)
                                                                                     walk(n.Nodes)
                                                                                 Next
                                                                             End Sub
        walk(tree.TreeList.Nodes)
        Dim log As New List(Of String)
        For Each n In all
            Dim r = CType(tree.TreeList.GetDataRecordByNode(n), NodeTree)
            log.Add($"{n.Level} {r.Name} {r.TypeComponent} {r.Bus} {r.PlantId}")
        Next
        Dim ev6z = all.First(Function(n) CType(tree.TreeList.GetDataRecordByNode(n), NodeTree).TypeComponent = TypeComponent.EV6Z)
        tree.TreeList.FocusedNode = ev6z
        Dim item = TestApp.Field(Of ToolStripMenuItem)(tree, "TsmItemAddMZA")
        Dim said = Dialogs.Run(Sub() main.GetType().GetMethod("AddModulesToTree", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(main, {item, EventArgs.Empty}))
        log.AddRange(said)
        For Each kv As DictionaryEntry In Funzioni.ProjMan.UpdatedZones()
            For Each z In CType(kv.Value, Dictionary(Of String, String))
                log.Add($"{kv.Key}: {z.Key} = {z.Value}")
            Next
        Next
        log.Add("groups " & String.Join(",", Funzioni.ProjMan.get_user_groups().Select(Function(g) g.name & "/" & g.fakebus & "/" & String.Join(";", g.get_members()))))
        log.Add("dabs " & String.Join(",", Funzioni.ProjMan.get_dab_entries().Select(Function(d) d.get_id() & "=" & d.get_dest())))
        log.Add("pwd " & Funzioni.ProjMan.myAudio.GetDefaultPwd2 & " " & Funzioni.ProjMan.myAudio.GetDefaultPwd3)
        File.WriteAllLines("/tmp/tooltests-probe/log.txt", log)
        main.Close()
    End Sub
End Class
