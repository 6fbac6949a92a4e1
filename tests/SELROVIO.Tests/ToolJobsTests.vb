Imports DevExpress.XtraTreeList.Nodes

''' <summary>
''' The jobs of the Tool menu: groups, address book and its print, report, zone parameter copy and
''' device passwords, on a project with one rack and two MZA zones (1:1:2 "Zone 1", 1:1:3 "Zone 2").
''' </summary>
Public Class ToolJobsTests

    <Fact>
    Public Sub GroupWithATickedZoneIsKeptAfterSaveAndReopen()
        Dim main = StartHall()
        NewGroupOfBothZones(main)

        TestApp.Reopen(main)
        Dim saved = Funzioni.ProjMan.get_user_groups().Single(Function(g) g.name = "GROUP 1")
        Assert.Equal({"1:1:2", "1:1:3"}, saved.get_members())
        ' Deleted from the group row's menu: refused while zone 1's contact input calls the group.
        Dim page = Open(Of GroupConfig)(main, "tbtnGroupManage_Click")
        Dim zac = Funzioni.ProjMan.GetZacByOid("1:1:2")
        zac.ContactInput1.ENABLE = header.GPIEN.ENABLED
        zac.ContactInput1.exPack.destination = saved.fakebus
        Funzioni.ProjMan.save_zac(1, zac)
        DeleteGroup(page, "GROUP 1")
        ' Also from the row of one of its zones, which leaves the group whole.
        DeleteGroup(page, "GROUP 1", fromZone:=True)
        Apply(main)
        Assert.Equal({"1:1:2", "1:1:3"}, Funzioni.ProjMan.get_user_groups().Single(Function(g) g.name = "GROUP 1").get_members())
        zac.ContactInput1.ENABLE = header.GPIEN.DISABLED
        Funzioni.ProjMan.save_zac(1, zac)
        DeleteGroup(page, "GROUP 1")
        Apply(main)
        Assert.DoesNotContain(Funzioni.ProjMan.get_user_groups(), Function(g) g.name = "GROUP 1")
        ' A group with no zone is deleted too.
        Press(page, "NEW_GRP_BUT")
        Apply(main)
        DeleteGroup(page, "GROUP 1")
        Apply(main)
        Assert.DoesNotContain(Funzioni.ProjMan.get_user_groups(), Function(g) g.name = "GROUP 1")
        Close(main)
    End Sub

    <Fact>
    Public Sub AddressBookEntriesAreKeptAfterSaveAndReopen()
        Dim main = StartHall()
        Dim page = Open(Of AddressBookConfig)(main, "tbtnAddressBook_Click")
        Dialogs.Run(Sub() Press(page, "AutomaticSetBtn"), DialogResult.Yes)
        ' Two entries added one after the other, then each given its number and destination.
        Assert.Empty(Dialogs.Run(Sub()
                                     Press(page, "AddBtn")
                                     Press(page, "AddBtn")
                                 End Sub))
        ' The rows after the three automatic ones.
        Dim rows = TestApp.Field(Of DevExpress.XtraTreeList.TreeList)(page, "AddressTreeList").Nodes.Cast(Of TreeListNode).ToList()
        ' Searching by number and by destination while the new rows are still empty.
        For Each search In {"TextBoxSearchNumber=1=1", "TextBoxSearchDest=zone=2"}
            Dim box = TestApp.Field(Of Control)(page, search.Split("="c)(0))
            box.Text = search.Split("="c)(1)
            Assert.Equal(CInt(search.Split("="c)(2)), rows.Where(Function(n) n.Visible).Count())
            box.Text = ""
        Next
        Dim added = rows.Skip(3).ToList()
        For i = 0 To 1
            added(i).SetValue(0, 8 + i)
            added(i).SetValue(1, "1:1:2 - Zone 1")
        Next
        Apply(main)

        TestApp.Reopen(main)
        Assert.Equal({"1=1:1:2 - Zone 1", "2=1:1:3 - Zone 2", "3=G:1:1 - ALL", "8=1:1:2 - Zone 1", "9=1:1:2 - Zone 1"},
                     Funzioni.ProjMan.get_dab_entries().Select(Function(d) d.get_id() & "=" & d.get_dest()))
        Close(main)
    End Sub

    <Fact>
    Public Sub PhonebookPrintListsZonesByRackAndGroups()
        Dim main = StartHall()
        Dim page = Open(Of AddressBookConfig)(main, "tbtnAddressBook_Click")
        Dialogs.Run(Sub() Press(page, "AutomaticSetBtn"), DialogResult.Yes)
        Apply(main)
        Dim grids As New List(Of String)
        Dim pages = 0
        ' While the modal preview is open: its pages, and the rows of the grids on the host form.
        Dim print = Sub() Dialogs.Run(Sub() Press(page, "ButtonEdit1"),
                                      fill:=Sub(preview)
                                                pages = preview.Controls(0).Controls.Count
                                                For Each grid In Application.OpenForms.Cast(Of Form).SelectMany(Function(f) f.Controls.OfType(Of DevExpress.XtraGrid.GridControl))
                                                    grids.Add(String.Join(";", CType(grid.DataSource, IEnumerable).Cast(Of Object).Select(Function(r) String.Join("/", r.GetType().GetProperties().Select(Function(p) p.GetValue(r))))))
                                                Next
                                            End Sub)
        print()
        Assert.Equal(1, pages)
        Assert.Equal({"1/Zone 1/Rack 1;2/Zone 2/Rack 1", "3/ALL"}, grids)
        ' With the group's entry deleted from its row's menu, the phonebook holds zones alone.
        Dim tree = TestApp.Field(Of DevExpress.XtraTreeList.TreeList)(page, "AddressTreeList")
        tree.FocusedNode = tree.Nodes(2)
        Dialogs.Run(Sub() TestApp.Field(Of ToolStripItem)(page, "TsDelete").PerformClick(), DialogResult.Yes)
        Apply(main)
        grids.Clear()
        print()
        Assert.Equal({"1/Zone 1/Rack 1;2/Zone 2/Rack 1", ""}, grids)
        Close(main)
    End Sub

    <Fact>
    Public Sub ReportIsSavedAsPdf()
        Dim main = StartHall()
        NewGroupOfBothZones(main)
        Dialogs.Run(Sub() TestApp.Raise(main, "tBtnReport_Click"))
        Dim report = TestApp.Field(Of ReportControl)(main, "_currentControl")
        Dim pdf = Path.Combine(SettingsManager.getDEFAULT_STORE_PATH(), "Hall.pdf")
        Dim said = Dialogs.Run(Sub() TestApp.Raise(main, "btnSaveSettings_Click"), path:=pdf)
        Assert.True(said.Count = 0, String.Join(vbLf, said))
        ' The groups table lists each member zone of GROUP 1, the last one included.
        Assert.Contains("GROUP 1" & vbTab & "1:1:2 - Zone 1" & vbLf & "1:1:3 - Zone 2", TestApp.Field(Of Control)(report, "RichEditControl").Controls(0).Text)
        Assert.Equal("%PDF", Text.Encoding.ASCII.GetString(File.ReadAllBytes(pdf), 0, 4))
        Close(main)
    End Sub

    <Fact>
    Public Sub ZoneParametersAreCopiedToTheTickedZone()
        Dim main = StartHall()
        Dim source = Funzioni.ProjMan.GetZacByOid("1:1:2")
        source.vol = 7
        source.treb = 3
        Funzioni.ProjMan.save_zac(1, source)
        Dim page = Open(Of CommandCopyZoneParameters)(main, "tbtnCopyZone_Click")
        TestApp.Field(Of DevExpress.XtraEditors.CheckedListBoxControl)(page, "lstSourceZone").SetItemChecked(0, True)
        TestApp.Field(Of DevExpress.XtraEditors.CheckedListBoxControl)(page, "lstDestinationZone").SetItemChecked(1, True)
        Dim said = Apply(main)
        Assert.Contains(said, Function(s) s.Contains("Parameters copied from"))

        Dim copy = Funzioni.ProjMan.GetZacByOid("1:1:3")
        Assert.Equal({7, 3}, {CInt(copy.vol), CInt(copy.treb)})
        Assert.Equal("Zone 2", copy.name)
        Close(main)
    End Sub

    <Fact>
    Public Sub DevicePasswordsAreSetAndTheRacksKeepThemAfterSaveAndReopen()
        Dim main = StartHall()
        Dim page = Open(Of PasswordConfig)(main, "tbtnPassword_Click")
        TestApp.Field(Of Control)(page, "TxtPwd1").Text = "1234"
        ' A fifth character is refused, and the field takes edits after it.
        TestApp.Field(Of Control)(page, "TxtPwd1").Text = "12345"
        Assert.Equal("1234", TestApp.Field(Of Control)(page, "TxtPwd1").Text)
        TestApp.Field(Of Control)(page, "TxtPwd2").Text = "4321"
        TestApp.Raise(page, "ApplyAllBtn_Click")
        Apply(main)
        Assert.Equal({"1234", "4321"}, {Funzioni.ProjMan.myAudio.GetDefaultPwd2, Funzioni.ProjMan.myAudio.GetDefaultPwd3})

        TestApp.Reopen(main)
        Dim rack = Funzioni.ProjMan.get_plant_list().Single()
        Assert.Equal({"1234", "4321"}, {rack.GetPwd2(), rack.GetPwd3()})
        Close(main)
    End Sub

    ''' <summary>New project "Hall" with two MZA zones added through the tree.</summary>
    Private Shared Function StartHall() As MainPage
        Dim main = TestApp.Start()
        TestApp.NewProject(main, "Hall")
        TestApp.Focus(main, Function(n) n.TypeComponent = TypeComponent.EV6Z)
        TestApp.Menu(main, "TsmItemAddMZA")
        TestApp.Menu(main, "TsmItemAddMZA")
        Return main
    End Function

    ''' <summary>Tool > Group: a new group, GROUP 1, with both zones ticked; Apply.</summary>
    Private Shared Sub NewGroupOfBothZones(main As MainPage)
        Dim page = Open(Of GroupConfig)(main, "tbtnGroupManage_Click")
        Press(page, "NEW_GRP_BUT")
        Dim tree = TestApp.Field(Of DevExpress.XtraTreeList.TreeList)(page, "GroupTreeList")
        Dim group = tree.Nodes.Cast(Of TreeListNode).Single(Function(n) CStr(n.GetValue(1)) = "GROUP 1")
        For Each zone As TreeListNode In group.Nodes(0).Nodes(0).Nodes
            zone.SetValue(0, True)
        Next
        Apply(main)
    End Sub

    ''' <summary>Clicks the Tool menu button and returns the page it shows.</summary>
    Private Shared Function Open(Of T)(main As MainPage, handler As String) As T
        Dialogs.Run(Sub() TestApp.Raise(main, handler), DialogResult.No)
        Return TestApp.Field(Of T)(main, "_currentControl")
    End Function

    ''' <summary>Clicks the button of the page's ButtonEdit, as the user does.</summary>
    Private Shared Sub Press(page As Control, name As String)
        TestApp.Field(Of Control)(page, name).Controls.OfType(Of Panel)().Single().Controls.OfType(Of Button)().Single().PerformClick()
    End Sub

    ''' <summary>
    ''' Right-clicks the group's row (or, expanded, its first zone's row), clicks Delete in the menu
    ''' that opens and answers Yes.
    ''' </summary>
    Private Shared Sub DeleteGroup(page As GroupConfig, name As String, Optional fromZone As Boolean = False)
        Dim tree = TestApp.Field(Of DevExpress.XtraTreeList.TreeList)(page, "GroupTreeList")
        Dim grid = tree.Controls.OfType(Of DataGridView)().Single()
        Dim row = tree.Nodes.Cast(Of TreeListNode).Single(Function(n) CStr(n.GetValue(1)) = name)
        If fromZone Then
            row.ExpandAll()
            row = row.Nodes(0).Nodes(0).Nodes(0)
        End If
        Dim y = Enumerable.Range(0, grid.Height).First(Function(i) tree.CalcHitInfo(New Drawing.Point(150, i)).Node Is row)
        For Each handler In {"OnMouseDown", "OnMouseUp"}
            GetType(DataGridView).GetMethod(handler, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(grid, {New MouseEventArgs(MouseButtons.Right, 1, 150, y, 0)})
        Next
        Assert.True(tree.ContextMenuStrip.Visible, "no menu on the group row")
        Dialogs.Run(Sub() TestApp.Field(Of ToolStripItem)(page, "TsDelete").PerformClick(), DialogResult.Yes)
    End Sub

    Private Shared Function Apply(main As MainPage) As List(Of String)
        Return Dialogs.Run(Sub() TestApp.Raise(main, "btnSaveSettings_Click"))
    End Function

    Private Shared Sub Close(main As MainPage)
        Dialogs.Run(Sub() main.Close(), DialogResult.No)
    End Sub
End Class
