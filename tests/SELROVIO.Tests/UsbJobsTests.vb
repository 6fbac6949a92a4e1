Public Class UsbJobsTests
    <Fact>
    Public Sub Explore()
        TestDevice.Attach()
        Dim main = TestApp.Start()
        Dim said = TestApp.NewProject(main, "Hall")
        Console.WriteLine("said: " & String.Join(vbLf, said))
        Dim treeC = TestApp.Field(Of ComponentsTreeList)(main, "ComponentTreeList")
        Dim tree = New With {.TreeList = TestApp.Field(Of DevExpress.XtraTreeList.TreeList)(treeC, "TreeList")}
        For Each n In AllNodes(tree.TreeList.Nodes)
            Dim r = CType(tree.TreeList.GetDataRecordByNode(n), NodeTree)
            Console.WriteLine(New String(" "c, n.Level * 2) & r.Name & " " & r.TypeComponent.ToString() & " " & r.Bus & " " & r.PlantId)
        Next
        Dim ev6z = AllNodes(tree.TreeList.Nodes).First(Function(n) CType(tree.TreeList.GetDataRecordByNode(n), NodeTree).TypeComponent = TypeComponent.EV6Z)
        tree.TreeList.FocusedNode = ev6z
        said = Dialogs.Run(Sub() TestApp.Field(Of ToolStripMenuItem)(treeC, "TsmItemAddMZA").PerformClick())
        Console.WriteLine("said: " & String.Join(vbLf, said))
        said = Dialogs.Run(Sub() TestApp.Raise(main, "tbtnComp_Click"))
        Console.WriteLine("said: " & String.Join(vbLf, said))
        Dim comp = TestApp.Field(Of CompilerProgressControl)(main, "_currentControl")
        For Each it As ListViewItem In TestApp.Field(Of ListView)(comp, "StatusListView").Items
            Console.WriteLine("log: " & it.Text)
        Next
        Dim rack = Funzioni.ProjMan.get_plant_list()(0)
        Console.WriteLine(rack.GetPathName)
        For Each f In Directory.GetFiles(rack.GetPathName.Replace("\", "/"), "*", SearchOption.AllDirectories)
            Console.WriteLine(f & " " & New FileInfo(f).Length)
        Next
        main.Close()
    End Sub

    Private Function AllNodes(ns As DevExpress.XtraTreeList.Nodes.TreeListNodes) As IEnumerable(Of DevExpress.XtraTreeList.Nodes.TreeListNode)
        Return ns.Cast(Of DevExpress.XtraTreeList.Nodes.TreeListNode).SelectMany(Function(n) {n}.Concat(AllNodes(n.Nodes)))
    End Function
End Class
