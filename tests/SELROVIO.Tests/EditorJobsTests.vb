Public Class EditorJobsTests
    Private Shared Function Nodes(tree As DevExpress.XtraTreeList.TreeList) As IEnumerable(Of DevExpress.XtraTreeList.Nodes.TreeListNode)
        Dim all As New List(Of DevExpress.XtraTreeList.Nodes.TreeListNode)
        Dim walk As Action(Of DevExpress.XtraTreeList.Nodes.TreeListNodes) = Sub(ns)
                                                                                  For Each n In ns
                                                                                      all.Add(n)
                                                                                      walk(n.Nodes)
                                                                                  Next
                                                                              End Sub
        walk(tree.Nodes)
        Return all
    End Function

    <Fact>
    Public Sub Explore()
        Dim main = TestApp.Start()
        TestApp.NewProject(main, "Hall")
        Dim tree = TestApp.Field(Of DevExpress.XtraTreeList.TreeList)(TestApp.Field(Of ComponentsTreeList)(main, "ComponentTreeList"), "TreeList")
        For Each n In Nodes(tree)
            Dim r = CType(tree.GetDataRecordByNode(n), NodeTree)
            Dim said = Dialogs.Run(Sub() tree.FocusedNode = n)
            Dim c = TestApp.Field(Of Control)(main, "_currentControl")
            Console.WriteLine($"{r.Level} {r.TypeComponent} {r.Name} bus={r.Bus} parent={r.ParentBus} -> {If(c Is Nothing, "-", c.GetType().Name)} {String.Join("/", said)}")
        Next
        main.Close()
    End Sub
End Class
