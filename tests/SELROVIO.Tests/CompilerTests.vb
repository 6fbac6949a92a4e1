''' <summary>
''' The table encodings of a rack, through PlantCompiler as Verify runs it, on modules and keyboards
''' added through the tree.
''' </summary>
Public Class CompilerTests

    <Fact>
    Public Sub SlotRowsCarryBusAndTypeWithTheHostModulesFirst()
        Dim main = NewRack({"TsmItemAddMZA", "TsmItemAddMZAB", "TsmItemAddMIU"}, {"TsmItemAddEV8Z"})
        TestApp.Focus(main, Function(n) n.TypeComponent = TypeComponent.EV8Z)
        TestApp.Menu(main, "TsmItemAddMZA")
        Compile()

        ' Bus id (bus, slot as hex digits) and type (1 zone, 2 zone AB, 5 MIU) of each 32-byte row.
        Dim rows = Enumerable.Range(0, compilerLIB.tableSLOTS.Length \ 32).Select(Function(i) BitConverter.ToString(compilerLIB.tableSLOTS, i * 32, 2)).ToList()
        Assert.Equal({"12-01", "13-02"}, rows.Take(2).OrderBy(Function(r) r))
        Assert.Equal({"14-05", "22-01"}, rows.Skip(2))
        Assert.Equal("Zone 3    ", UsbJobs.Text(compilerLIB.tableSLOTS, 3 * 32 + 2))
        Dialogs.Run(Sub() main.Close(), DialogResult.No)
    End Sub

    <Fact>
    Public Sub KeyboardRowsAndKeyEventsShareOneAddressRow()
        Dim main = NewRack({"TsmItemAddMZA"}, {"TsmItemAddVVF", "TsmItemAddVVF", "TsmItemAddBMD"})
        Compile()

        ' Bus id (id 54, 1, 2 on bus 0) and type: the model plus &H10 for the mic check, &H20 for music.
        Dim rows = Enumerable.Range(0, compilerLIB.tableKBD.Length \ 32).Select(Function(i) BitConverter.ToString(compilerLIB.tableKBD, i * 32, 2))
        Assert.Equal({"36-11", "01-11", "02-23"}, rows)
        ' Only the two VVF default keys have a destination: one event each (source, key 1, alarm,
        ' own play entry, the shared address row 0, key flag); the BMD's keys give none.
        Assert.Equal({"01-06-00-36-01-01-00-00-00-00-00-00-01-00-00-00", "01-06-00-01-01-01-01-00-00-00-00-00-01-00-00-00"},
                     compilerLIB.tableSRC.Select(Function(r) BitConverter.ToString(r)))
        Assert.Equal(2, compilerLIB.tablePE.Count)
        ' Group ALL, of the zone at 1:1:2: map position 9 * (bus - 1) + slot (+ 3 on bus 1), from the top bit.
        Assert.Equal({4, 0}, compilerLIB.tableADDR.Single().Take(2).Select(Function(b) CInt(b)))
        Assert.Equal("ALL       ", UsbJobs.Text(compilerLIB.tableADDR(0), 16))
        Dialogs.Run(Sub() main.Close(), DialogResult.No)
    End Sub

    ''' <summary>New project with the tree's items added on the EV6Z, then on the rack.</summary>
    Private Shared Function NewRack(onEv6z() As String, onRack() As String) As MainPage
        Dim main = TestApp.Start()
        TestApp.NewProject(main, "Hall")
        For Each item In onEv6z
            TestApp.Focus(main, Function(n) n.TypeComponent = TypeComponent.EV6Z)
            TestApp.Menu(main, item)
        Next
        For Each item In onRack
            TestApp.Focus(main, Function(n) n.TypeComponent = TypeComponent.Rack)
            TestApp.Menu(main, item)
        Next
        Return main
    End Function

    Private Shared Sub Compile()
        Dim said = Dialogs.Run(Sub() Call New PlantCompiler().Execute(Funzioni.ProjMan.get_plant_list()(0)))
        Assert.True(said.Count = 0, String.Join(vbLf, said))
    End Sub
End Class
