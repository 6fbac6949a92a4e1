''' <summary>
''' Starts the program's main window in this process, as My.MyApplication does, over a new empty
''' store folder, and reaches its handlers and fields as the user's clicks do.
''' </summary>
Public Module TestApp
    Public Function Start(Optional edition As AppConfiguration.SoftwareTypeEnum = AppConfiguration.SoftwareTypeEnum.Blueprint) As MainPage
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        AppConfiguration.SetSoftwareType(edition)
        TestStore.Create()
        Funzioni.ProjMan = New project()
        Dim main As New MainPage()
        Dialogs.Run(Sub() main.Show())
        Return main
    End Function

    ''' <summary>Runs a handler of the form or control as its event does.</summary>
    Public Sub Raise(target As Object, handler As String, Optional e As EventArgs = Nothing)
        Dim m = target.GetType().GetMethod(handler, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic)
        Try
            m.Invoke(target, {target, If(e, EventArgs.Empty)})
        Catch ex As Reflection.TargetInvocationException
            Throw ex.InnerException
        End Try
    End Sub

    ''' <summary>
    ''' Reads a field of the form or control, such as the control shown in the main area (a
    ''' WithEvents field is a property).
    ''' </summary>
    Public Function Field(Of T)(target As Object, name As String) As T
        Const all = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic
        Dim p = target.GetType().GetProperty(name, all)
        Return CType(If(p IsNot Nothing, p.GetValue(target), target.GetType().GetField(name, all).GetValue(target)), T)
    End Function

    ''' <summary>New project, filled and applied as the user does, with its first rack.</summary>
    Public Function NewProject(main As MainPage, name As String, Optional password As String = "12345") As List(Of String)
        Return Dialogs.Run(
            Sub()
                Raise(main, "btnNew_Click")
                Dim form = Field(Of NewProject)(main, "_currentControl")
                Field(Of Control)(form, "PROJNAME").Text = name
                Field(Of Control)(form, "PROJPWD").Text = password
                Field(Of DevExpress.XtraEditors.ComboBoxEdit)(form, "FirmwareVersion").SelectedIndex = 0
                Raise(main, "btnSaveSettings_Click")
            End Sub)
    End Function

    ''' <summary>Focuses the first tree node whose record matches, as a click on it does.</summary>
    Public Function Focus(main As MainPage, match As Func(Of NodeTree, Boolean), Optional answer As DialogResult = DialogResult.OK) As List(Of String)
        Dim t = Field(Of DevExpress.XtraTreeList.TreeList)(Field(Of ComponentsTreeList)(main, "ComponentTreeList"), "TreeList")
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

    ''' <summary>Opens the tree menu on the focused node and clicks the item, which must be offered.</summary>
    Public Function Menu(main As MainPage, item As String, Optional answer As DialogResult = DialogResult.OK) As List(Of String)
        Dim t = Field(Of ComponentsTreeList)(main, "ComponentTreeList")
        Return Dialogs.Run(
            Sub()
                t.AddChildClicked()
                Dim it = Field(Of ToolStripItem)(t, item)
                Assert.True(it.Available, item & " is not offered")
                it.PerformClick()
            End Sub, answer)
    End Function

    ''' <summary>Saves the project (btnSave) and opens it again through Open's login.</summary>
    Public Sub Reopen(main As MainPage, Optional password As String = "12345")
        Dialogs.Run(Sub() Raise(main, "btnSave_Click"))
        Dim blp = Funzioni.projectFILE.FullName
        Dialogs.Run(Sub() main.OpenBlpFile(blp, Nothing), DialogResult.No)
        Dim login = Field(Of Login)(main, "_currentControl")
        Field(Of Control)(login, "PasswordTextBox").Text = password
        Dim said = Dialogs.Run(Sub() Raise(login, "OK_Click"))
        Assert.True(said.Count = 0, String.Join(vbLf, said))
    End Sub
End Module
