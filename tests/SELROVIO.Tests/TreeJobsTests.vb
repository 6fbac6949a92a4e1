''' <summary>
''' The jobs of the tree's right-click menu: racks, units, keyboards, modules, delete, copy and
''' paste, search, import and unlocking a rack.
''' </summary>
Public Class TreeJobsTests

    ''' <summary>
    ''' Adding a rack from the root's menu must raise no dialog text. The new rack takes id 2 after
    ''' the project's own rack 1, and the reopen shows that both racks and their names are read back
    ''' from the saved project.
    ''' </summary>
    <Fact>
    Public Sub NewRackIsAppendedToThePlantList()
        Dim main = StartProject()
        TestApp.Focus(main, Function(n) n.Level = TreeNodeLevel.Root)
        Assert.Empty(TestApp.Menu(main, "ToolStripMenuItem5"))
        Assert.Equal({1, 2}, Racks().Select(Function(p) p.Id))
        TestApp.Reopen(main)
        Assert.Equal({"Rack 1", "Rack 2"}, Racks().Select(Function(p) p.GetName))
        Close(main)
    End Sub

    ''' <summary>
    ''' ImportRack builds the rack in a second project "Other" under the given password. Importing
    ''' it must copy its .bpp into a "Rack 2" folder of this project and keep that password, which
    ''' is checked after a reopen by decoding the stored value.
    ''' </summary>
    <Fact>
    Public Sub ImportedRackJoinsTheProjectWithItsPassword()
        Dim main = StartProject()
        Dim bpp = ImportRack(main, "99999")
        Assert.Equal({"Rack 1", "Rack 2"}, Racks().Select(Function(p) p.GetName))
        Assert.True(File.Exists(Path.Combine(Funzioni.projectDIR.FullName, "Rack 2", "Rack 2.bpp")))
        TestApp.Reopen(main)
        Assert.Equal({"Rack 1", "Rack 2"}, Racks().Select(Function(p) p.GetName))
        Assert.Equal("99999", Funzioni.decPWD(Rack(2).GetInfo.Password))
        TestApp.Focus(main, Function(n) n.Level = TreeNodeLevel.Root)
        ' Importing the same .bpp a second time must be refused with a "Plant already present"
        ' message, leaving the count at two racks.
        Dim said = Dialogs.Run(Sub() TestApp.Field(Of ToolStripItem)(Tree(main), "ToolStripMenuItem6").PerformClick(), path:=bpp)
        Assert.Contains(said, Function(s) s.Contains("Plant already present"))
        Assert.Equal(2, Racks().Count)
        Close(main)
    End Sub

    ''' <summary>
    ''' The EV8Z item adds one MX8 unit, named "MX8 2" after rack 1. Its oid must also join the
    ''' general group that AllGroup finds.
    ''' </summary>
    <Fact>
    Public Sub MatrixUnitJoinsTheRackAndTheGeneralGroup()
        Dim main = StartProject()
        TestApp.Focus(main, Function(n) n.Level = TreeNodeLevel.Rack)
        Assert.Empty(TestApp.Menu(main, "TsmItemAddEV8Z"))
        TestApp.Reopen(main)
        Assert.Equal({"MX8 2"}, Rack(1).lista_ecu.Select(Function(e) e.name))
        ' The unit is listed in the group by its path-like oid, not by a bus triple such as the
        ' zones use.
        Assert.Contains("Rack 1/ECU_2", AllGroup().members)
        Close(main)
    End Sub

    <Fact>
    Public Sub CevUnitIsBuiltFromItsTemplateWithItsZonesInTheGeneralGroup()
        ' cev:=True makes the project through the New Project form, which selects the CEV system
        ' type. After the reopen, the project type read back must be project2.
        Dim main = StartProject(cev:=True)
        TestApp.Focus(main, Function(n) n.Level = TreeNodeLevel.Rack)
        Assert.Empty(TestApp.Menu(main, "TsmItemAddCEV1000S24"))
        TestApp.Reopen(main)
        Assert.Equal(ProjectInfoModule.ProjectType.project2, Funzioni.ProjMan.get_project_info().projectType)
        Dim ecu = Rack(1).lista_ecu.Single()
        Assert.Equal(4, ecu.zacs.Count)
        ' xUnit's Superset takes the expected subset first. The general group must therefore hold
        ' all four zones of the CEV unit and the unit itself, and it may hold more.
        Assert.Superset(New HashSet(Of String)(ecu.zacs.Select(Function(z) z.Oid).Concat({"Rack 1/ECU_2"})), New HashSet(Of String)(AllGroup().members))
        Close(main)
    End Sub

    <Fact>
    Public Sub KeyboardIsAddedToTheRack()
        Dim main = StartProject()
        TestApp.Focus(main, Function(n) n.Level = TreeNodeLevel.Rack)
        Assert.Empty(TestApp.Menu(main, "TsmItemAddBMD"))
        TestApp.Reopen(main)
        Dim kbd = Rack(1).tastiere.Single()
        ' The first keyboard gets the name suffix 1 and the bus id "0.1".
        Assert.Equal({"BMD 1", "0.1"}, {kbd.name, kbd.get_busid()})
        Assert.Equal(header.KbdType.KBDD, kbd.type)
        ' The side menu's CMD-VA button adds the same model.
        TestApp.Focus(main, Function(n) n.Level = TreeNodeLevel.Rack)
        ' The accordion element's OnClick is not public, so reflection calls it to simulate a
        ' click without a visible window. It must add another keyboard of the same KBDD type.
        Dim cmd = TestApp.Field(Of DevExpress.XtraBars.Navigation.AccordionControlElement)(main, "btnCMD")
        Assert.Empty(Dialogs.Run(Sub() cmd.GetType().GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(cmd, Nothing)))
        Assert.Equal(header.KbdType.KBDD, Rack(1).tastiere.Last().type)
        Close(main)
    End Sub

    <Fact>
    Public Sub EachModuleKindTakesTheNextSlot()
        Dim main = StartProject()
        ' Modules are added under the rack's EV6Z node, one menu item per kind, in the order given
        ' below.
        TestApp.Focus(main, Function(n) n.TypeComponent = TypeComponent.EV6Z)
        For Each item In {"TsmItemAddMZA", "TsmItemAddMZV2", "TsmItemAddMZAB", "TsmItemAddMCM", "TsmItemAddMIU"}
            Assert.Empty(TestApp.Menu(main, item))
        Next
        TestApp.Reopen(main)
        Dim slots = Rack(1).plant_slu.slot
        ' Slots are taken in order from 2, so the three zone kinds land in slots 2 to 4. The MML
        ' and MIU buses then take slots 5 and 6.
        Assert.Equal({"A", "V2", "AB"}, {2, 3, 4}.Select(Function(k) CType(slots(k), ZacModule.ZacZone).tipo_zac))
        Assert.IsType(Of MmlModule.MmlBus)(slots(5))
        Assert.IsType(Of MiuModule.MiuBus)(slots(6))
        ' The AB zone in slot 4 is listed in the general group by its bus "1:1:4".
        Assert.Contains("1:1:4", AllGroup().members)
        Close(main)
    End Sub

    ''' <summary>
    ''' The setup gives rack 1 an MX8 unit, two keyboards and two zones (slots 2 and 3), and adds a
    ''' second rack. Each item is then deleted, to check what the reopened project keeps.
    ''' </summary>
    <Fact>
    Public Sub DeleteRemovesAZoneAKeyboardAnMx8AndARack()
        Dim main = StartProject()
        TestApp.Focus(main, Function(n) n.Level = TreeNodeLevel.Root)
        TestApp.Menu(main, "ToolStripMenuItem5")
        TestApp.Focus(main, Function(n) n.Level = TreeNodeLevel.Rack AndAlso n.PlantId = 1)
        TestApp.Menu(main, "TsmItemAddEV8Z")
        TestApp.Focus(main, Function(n) n.Level = TreeNodeLevel.Rack AndAlso n.PlantId = 1)
        TestApp.Menu(main, "TsmItemAddBM1T")
        TestApp.Menu(main, "TsmItemAddBM7T")
        TestApp.Focus(main, Function(n) n.TypeComponent = TypeComponent.EV6Z)
        TestApp.Menu(main, "TsmItemAddMZA")
        TestApp.Menu(main, "TsmItemAddMZA")

        ' Delete answers Yes to the confirmation. The zone in slot 3 goes first, leaving slot 2
        ' alone.
        Delete(main, Function(n) n.Bus = "1:1:3")
        Delete(main, Function(n) n.TypeComponent = TypeComponent.KBD6)
        Delete(main, Function(n) n.TypeComponent = TypeComponent.EV8Z)
        Delete(main, Function(n) n.Level = TreeNodeLevel.Rack AndAlso n.PlantId = 2)
        TestApp.Reopen(main)
        Assert.Equal({"Rack 1"}, Racks().Select(Function(p) p.GetName))
        Assert.Equal({2}, Rack(1).plant_slu.slot.Keys.Cast(Of Integer))
        Assert.Equal({"BM1T 1"}, Rack(1).tastiere.Select(Function(k) k.name))
        Assert.Empty(Rack(1).lista_ecu)
        ' Deleting the zone and the unit must also drop them from the general group. Only the
        ' remaining zone's bus and the "Rack 1/ZAC_0" entry are left.
        Assert.Equal({"1:1:2", "Rack 1/ZAC_0"}, AllGroup().members)
        Close(main)
    End Sub

    <Fact>
    Public Sub PastedZoneTakesTheCopiedZonesParameters()
        Dim main = StartProject()
        TestApp.Focus(main, Function(n) n.TypeComponent = TypeComponent.EV6Z)
        TestApp.Menu(main, "TsmItemAddMZA")
        TestApp.Menu(main, "TsmItemAddMZAB")
        ' The volume is changed through the project manager and saved before the copy. A pasted
        ' default value could therefore not pass the check by chance.
        Dim zone = Funzioni.ProjMan.GetZacByOid("1:1:2")
        zone.vol = -7
        Funzioni.ProjMan.save_zac(1, zone)
        TestApp.Focus(main, Function(n) n.Bus = "1:1:2")
        TestApp.Menu(main, "CopyToolStripMenuItem")
        TestApp.Focus(main, Function(n) n.Bus = "1:1:3")
        Assert.Empty(TestApp.Menu(main, "PasteToolStripMenuItem1"))
        TestApp.Reopen(main)
        ' The pasted zone takes the copied volume but keeps its own kind "AB".
        Assert.Equal(-7, Funzioni.ProjMan.GetZacByOid("1:1:3").vol)
        Assert.Equal("AB", Funzioni.ProjMan.GetZacByOid("1:1:3").tipo_zac)
        Close(main)
    End Sub

    <Fact>
    Public Sub DuplicatedKeyboardTakesTheNextFreeId()
        Dim main = StartProject()
        TestApp.Focus(main, Function(n) n.Level = TreeNodeLevel.Rack)
        TestApp.Menu(main, "TsmItemAddBM7T")
        TestApp.Focus(main, Function(n) n.TypeComponent = TypeComponent.KBD6)
        TestApp.Menu(main, "DuplicateToolStripMenuItem")
        TestApp.Reopen(main)
        ' The names are sorted, so the check does not depend on where the duplicate is inserted.
        ' The copy takes the next free number, 2.
        Assert.Equal({"BM7T 1", "BM7T 2"}, Rack(1).tastiere.Select(Function(k) k.name).OrderBy(Function(n) n))
        Close(main)
    End Sub

    <Fact>
    Public Sub SearchShowsOnlyTheMatchingNodes()
        Dim main = StartProject()
        TestApp.Focus(main, Function(n) n.Level = TreeNodeLevel.Rack)
        TestApp.Menu(main, "TsmItemAddBM1T")
        TestApp.Menu(main, "TsmItemAddBM7T")
        Dim search = TestApp.Field(Of Control)(Tree(main), "TextEditSearchNode")
        ' Only keyboard-level nodes whose TypeComponent is not NONE are kept, in the order in
        ' which Shown meets them. The second keyboard is numbered 2 even though it is a different
        ' model from "BM1T 1".
        Dim keyboards = Function() Shown(main).Where(Function(n) n.Level = TreeNodeLevel.Keyboard AndAlso n.TypeComponent <> TypeComponent.NONE).Select(Function(n) n.Name)
        search.Text = "BM7T"
        Assert.Equal({"BM7T 2"}, keyboards())
        ' Clearing the search text must show every matching node again.
        search.Text = ""
        Assert.Equal({"BM1T 1", "BM7T 2"}, keyboards())
        Close(main)
    End Sub

    <Fact>
    Public Sub LockedRackOpensItsSettingsOnlyWithItsOwnPassword()
        Dim main = StartProject()
        ImportRack(main, "99999")
        TestApp.Reopen(main)
        ' The imported rack starts with GetLock False after the reopen. Focusing it shows a Login
        ' view rather than its settings.
        Assert.False(Rack(2).GetLock())
        TestApp.Focus(main, Function(n) n.Level = TreeNodeLevel.Rack AndAlso n.PlantId = 2)
        Dim login = TestApp.Field(Of Login)(main, "_currentControl")
        ' The project's own password "12345" is rejected for this rack, and GetLock stays False.
        Assert.Contains(SignIn(login, "12345"), Function(s) s.Contains("Incorrect Password"))
        Assert.False(Rack(2).GetLock())
        Assert.Empty(SignIn(login, "99999"))
        Assert.True(Rack(2).GetLock())
        ' Once the rack's own password is accepted, GetLock turns True and the current view
        ' becomes the rack's settings.
        Assert.IsType(Of SettingSinglePlant)(TestApp.Field(Of Control)(main, "_currentControl"))
        Close(main)
    End Sub

    <Fact>
    Public Sub DeleteKeepsInnerModulesAndTheMasterRack()
        Dim main = StartProject()
        TestApp.Focus(main, Function(n) n.Level = TreeNodeLevel.Rack)
        TestApp.Menu(main, "TsmItemAddEV8Z")
        TestApp.Focus(main, Function(n) n.Level = TreeNodeLevel.Rack)
        TestApp.Menu(main, "TsmItemAddEV8Z")
        TestApp.Focus(main, Function(n) n.TypeComponent = TypeComponent.EV6Z)
        TestApp.Menu(main, "TsmItemAddMZA")
        TestApp.Menu(main, "TsmItemAddMZA")

        TestApp.Focus(main, Function(n) n.Bus = "1:1:2")
        ' Once AddChildClicked has run on the zone node, the tree's delete item must not be
        ' available.
        Tree(main).AddChildClicked()
        Assert.False(TestApp.Field(Of ToolStripItem)(Tree(main), "TsDelete").Available)
        Delete(main, Function(n) n.Name = "MX8 2")
        Delete(main, Function(n) n.Level = TreeNodeLevel.Rack)
        ' Neither delete above removes anything. Both zones, both MX8 units and the single rack
        ' are still found through the project manager, with no reopen.
        Assert.Equal({2, 3}, Rack(1).plant_slu.slot.Keys.Cast(Of Integer).OrderBy(Function(k) k))
        Assert.Equal({"MX8 2", "MX8 3"}, Rack(1).lista_ecu.Select(Function(e) e.name))
        Assert.Single(Racks())
        Close(main)
    End Sub

    <Fact>
    Public Sub PasteNeedsTheInternalMessagesThatTheCopiedInputsPlay()
        Dim main = StartProject()
        TestApp.Focus(main, Function(n) n.TypeComponent = TypeComponent.EV6Z)
        TestApp.Menu(main, "TsmItemAddMZA")
        TestApp.Menu(main, "TsmItemAddMZA")
        TestApp.Focus(main, Function(n) n.Bus = "1:1:2")
        TestApp.Menu(main, "CopyToolStripMenuItem")
        ' The target zone in slot 3 is focused before the source is changed. Only the paste reads
        ' the source.
        TestApp.Focus(main, Function(n) n.Bus = "1:1:3")
        ' Set after the copy, as PasteZone reads the copied zone only when pasting: input 1 plays
        ' the zone's own message 1.
        Dim zone = Funzioni.ProjMan.GetZacByOid("1:1:2")
        zone.ContactInput1.ENABLE = header.GPIEN.ENABLED
        zone.ContactInput1.exPack.init_pack(header.PackType.SOUND_PACKET)
        zone.ContactInput1.exPack.destination = zone.Oid
        CType(zone.ContactInput1.exPack.payload, exec_pack.soundPak).seq(0).type = header.AudioType.MSG_ZAC_0
        Funzioni.ProjMan.save_zac(1, zone)

        ' Input 1 plays the zone's own message 1, but the target has no file for that message. The
        ' paste is refused with a message, and the target's input stays disabled.
        Assert.Contains(TestApp.Menu(main, "PasteToolStripMenuItem1"), Function(s) s.Contains("Contact input 1 plays internal message 1"))
        Assert.Equal(header.GPIEN.DISABLED, Funzioni.ProjMan.GetZacByOid("1:1:3").ContactInput1.ENABLE)
        Dim target = Funzioni.ProjMan.GetZacByOid("1:1:3")
        ' Giving the target a file for message 1 lets the same paste succeed. The copied input's
        ' destination is then rewritten from the source oid to the target's oid "1:1:3".
        target.Message1.msgfile = "m.wav"
        Funzioni.ProjMan.save_zac(1, target)
        Assert.Empty(TestApp.Menu(main, "PasteToolStripMenuItem1"))
        Assert.Equal("1:1:3", Funzioni.ProjMan.GetZacByOid("1:1:3").ContactInput1.exPack.destination)
        Close(main)
    End Sub

    ''' <summary>New project "Hall"; a CEV project (VAS1000 on firmware 1.3.X) when asked.</summary>
    Private Shared Function StartProject(Optional cev As Boolean = False) As MainPage
        Dim main = TestApp.Start()
        If cev Then
            ' For a CEV project the form is filled by hand. The firmware combo and the first
            ' system-type check are set, and the whole creation must raise no dialog text.
            Assert.Empty(Dialogs.Run(
                Sub()
                    TestApp.Raise(main, "btnNew_Click")
                    Dim form = TestApp.Field(Of NewProject)(main, "_currentControl")
                    TestApp.Field(Of Control)(form, "PROJNAME").Text = "Hall"
                    TestApp.Field(Of Control)(form, "PROJPWD").Text = "12345"
                    TestApp.Field(Of DevExpress.XtraEditors.ComboBoxEdit)(form, "FirmwareVersion").SelectedIndex = 2
                    TestApp.Field(Of DevExpress.XtraEditors.CheckedListBoxControl)(form, "ckSystemType").SetItemChecked(0, True)
                    TestApp.Raise(main, "btnSaveSettings_Click")
                End Sub))
        Else
            Assert.Empty(TestApp.NewProject(main, "Hall"))
        End If
        Return main
    End Function

    ''' <summary>
    ''' Makes project "Other" (its password) with a second rack, then in "Hall" imports that rack
    ''' from the tree with its password.
    ''' </summary>
    Private Shared Function ImportRack(main As MainPage, password As String) As String
        Dim store = SettingsManager.getDEFAULT_STORE_PATH()
        ' The path of Hall is kept before NewProject switches the current project to "Other", so
        ' that Hall can be reopened afterwards.
        Dim hall = Funzioni.projectFILE.FullName
        TestApp.NewProject(main, "Other", password)
        TestApp.Focus(main, Function(n) n.Level = TreeNodeLevel.Root)
        TestApp.Menu(main, "ToolStripMenuItem5")
        ' Saving "Other" writes the rack file that Hall imports later.
        Dialogs.Run(Sub() TestApp.Raise(main, "btnSave_Click"))
        ' Hall is reopened with No given as the dialog answer. It then needs its own password,
        ' "12345".
        Dialogs.Run(Sub() main.OpenBlpFile(hall, Nothing), DialogResult.No)
        SignIn(TestApp.Field(Of Login)(main, "_currentControl"), "12345")
        Dim bpp = Path.Combine(store, "Other", "Rack 2", "Rack 2.bpp")
        TestApp.Focus(main, Function(n) n.Level = TreeNodeLevel.Root)
        ' The path argument supplies the .bpp to the file dialog that the import item opens.
        Dialogs.Run(Sub() TestApp.Field(Of ToolStripItem)(Tree(main), "ToolStripMenuItem6").PerformClick(), path:=bpp)
        ' The imported rack asks for its own password, which must be accepted with no dialog text.
        Assert.Empty(SignIn(TestApp.Field(Of Login)(main, "_currentControl"), password))
        Return bpp
    End Function

    Private Shared Function SignIn(view As Login, password As String) As List(Of String)
        TestApp.Field(Of Control)(view, "PasswordTextBox").Text = password
        ' The result is the list of dialog texts raised while OK is handled. It is empty when the
        ' sign-in passes silently.
        Return Dialogs.Run(Sub() TestApp.Raise(view, "OK_Click"))
    End Function

    ''' <summary>Deletes the node from the tree's menu, answering Yes.</summary>
    Private Shared Sub Delete(main As MainPage, match As Func(Of NodeTree, Boolean))
        TestApp.Focus(main, match)
        TestApp.Menu(main, "TsDelete", DialogResult.Yes)
    End Sub

    Private Shared Function Shown(main As MainPage) As IEnumerable(Of NodeTree)
        Dim t = TestApp.Field(Of DevExpress.XtraTreeList.TreeList)(Tree(main), "TreeList")
        Dim all As New List(Of NodeTree)
        ' walk calls itself for the child nodes. Children of a hidden node are still visited, so a
        ' visible child under a hidden parent is still counted.
        Dim walk As Action(Of DevExpress.XtraTreeList.Nodes.TreeListNodes) =
            Sub(ns)
                For Each n In ns
                    ' A TreeList node holds no NodeTree itself. GetDataRecordByNode returns the
                    ' record bound to it.
                    If n.Visible Then all.Add(DirectCast(t.GetDataRecordByNode(n), NodeTree))
                    walk(n.Nodes)
                Next
            End Sub
        walk(t.Nodes)
        Return all
    End Function

    Private Shared Function Tree(main As MainPage) As ComponentsTreeList
        Return TestApp.Field(Of ComponentsTreeList)(main, "ComponentTreeList")
    End Function

    Private Shared Function Racks() As List(Of plant.tPLANT)
        Return Funzioni.ProjMan.get_plant_list()
    End Function

    Private Shared Function Rack(id As Integer) As plant.tPLANT
        Return Funzioni.ProjMan.get_plant(id)
    End Function

    Private Shared Function AllGroup() As GroupUtilities.Group
        ' First throws if no group has the fakebus "G:1:1", so each test that uses this relies on
        ' the project creating that group.
        Return Funzioni.ProjMan.get_user_groups().First(Function(g) g.fakebus = "G:1:1")
    End Function

    Private Shared Sub Close(main As MainPage)
        ' No is given as the answer to any dialog raised on close, such as a save prompt.
        Dialogs.Run(Sub() main.Close(), DialogResult.No)
    End Sub
End Class
