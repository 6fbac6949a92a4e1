''' <summary>
''' The Verify and USB jobs of the main window: compile, download to the device stand-in, reboot,
''' event log.
''' </summary>
Public Class UsbJobsTests

    <Fact>
    Public Sub VerifyCompilesTheRacksZoneKeyboardAndKeyIntoItsTables()
        Dim main = UsbJobs.NewHall()
        Assert.Equal("Rack 1 : Successfully compiled!", UsbJobs.Verify(main).Last())
        Dim slots = UsbJobs.Table(0, "tabSLOTS"), kbd = UsbJobs.Table(0, "tabKBD"), src = UsbJobs.Table(0, "tabSRC")
        Assert.Equal({32, 32, 16, 32, 32, 204, 4000}, {slots, kbd, src, UsbJobs.Table(0, "tabPE"), UsbJobs.Table(0, "tabADDR"), UsbJobs.Table(0, "tabSLU"), UsbJobs.Table(0, "tabDAB")}.Select(Function(t) t.Length))
        Assert.Equal("Zone 1    ", UsbJobs.Text(slots, 2))
        Assert.Equal("VVF 54    ", UsbJobs.Text(kbd, 2))
        ' The key's event: from keyboard 54 (bus 0), key 1, to play entry 0 and address row 0.
        Assert.Equal({54, 1, 0, 0, 0, 0}, src.Skip(3).Take(2).Concat(src.Skip(6).Take(4)).Select(Function(b) CInt(b)))
        Assert.Equal("Key 54.1  ", UsbJobs.Text(UsbJobs.Table(0, "tabPE"), 22))
        Dialogs.Run(Sub() main.Close(), DialogResult.No)
    End Sub

    <Fact>
    Public Sub VerifyCompilesALoopRoutingTheMastersKeyToTheOtherRack()
        Dim main = UsbJobs.NewHall(2)
        UsbJobs.Verify(main)
        ' A second Verify writes the same tables, each rack's system row once.
        Assert.Equal("Successfully compiled!", UsbJobs.Verify(main).Last())
        Assert.Equal({204, 204}, {UsbJobs.Table(0, "tabSLU").Length, UsbJobs.Table(1, "tabSLU").Length})
        ' Loop ids, big-endian in the system row: 1 for the master, the rack's id for the other.
        Assert.Equal({0, 0, 0, 1}, UsbJobs.Table(0, "tabSLU").Skip(6).Take(4).Select(Function(b) CInt(b)))
        Assert.Equal({0, 0, 0, 2}, UsbJobs.Table(1, "tabSLU").Skip(6).Take(4).Select(Function(b) CInt(b)))
        ' Each rack file holds its loop id, and its shared-amplifier setting unchanged.
        Dim infos = Funzioni.ProjMan.get_plant_list().Select(Function(p) Funzioni.ProjMan.open_raw_project(p.FullName)("BPAUDIOPROJ")("Architecture")("SLU")("Info")).ToList()
        Assert.Equal({"1:False", "2:False"}, infos.Select(Function(i) i("SLU_LOOP_ID").InnerText & ":" & i("HasSHR").InnerText))
        ' Rack 2 has no keyboard: its one event is the master's key 54.1, with loop (external) id 1.
        Dim src = UsbJobs.Table(1, "tabSRC")
        Assert.Equal({16, 54, 1, 1}, {src.Length, src(3), src(4), src(10)})
        Assert.Equal("Key 54.1  ", UsbJobs.Text(UsbJobs.Table(1, "tabPE"), 22))
        Assert.Equal(32, UsbJobs.Table(1, "tabADDR").Length)
        Dialogs.Run(Sub() main.Close(), DialogResult.No)
    End Sub

    <Fact>
    Public Sub DownloadProgramsTheDeviceWithTheRacksTablesAndTheProjectArchive()
        Dim device = UsbJobs.Attach("uid=4660")
        ' A rack without events, compiled by Verify, which leaves its empty tables closed, then
        ' downloaded twice (first with no rack chosen): each compile writes its tables afresh.
        ' Then the device is programmed again after a change.
        Dim main = UsbJobs.NewHall(keyboard:=False)
        UsbJobs.Verify(main)
        For Each t In {"tabPE", "tabADDR", "tabSRC"}
            File.Open(UsbJobs.TablePath(0, t), FileMode.Open, FileAccess.Write).Dispose()
        Next
        Dim log = UsbJobs.Download(main, -1, 0)
        Assert.Equal("Successfully programmed!", log.Last())
        Assert.DoesNotContain(log, Function(l) l.Contains("error"))
        ' A keyboard added, and a second Download: each table is erased before it is sent again.
        TestApp.Focus(main, Function(n) n.TypeComponent = TypeComponent.Rack)
        TestApp.Menu(main, "TsmItemAddVVF")
        Assert.Equal("Successfully programmed!", UsbJobs.Download(main, 0).Last())

        Dim sent As New Dictionary(Of String, LoopCompiler.tBINTABLE) From {
            {"tabSRC", compilerLIB.tabSRC}, {"tabPE", compilerLIB.tabPE}, {"tabSLOTS", compilerLIB.tabSLOTS}, {"tabSLU", compilerLIB.tabSLU},
            {"tabKBD", compilerLIB.tabKBD}, {"tabADDR", compilerLIB.tabADDR}, {"tabDAB", compilerLIB.tabDAB}}
        Assert.Equal(32, UsbJobs.Table(0, "tabKBD").Length)
        For Each t In sent
            Assert.Equal(UsbJobs.Table(0, t.Key), File.ReadAllBytes(Path.Combine(device, "tables", CInt(t.Value.cmdSAVE) & ".bin")))
        Next
        Dim archive = File.ReadAllBytes(Path.Combine(device, "sd", "LOOPPRJ.BLP"))
        Assert.Equal(File.ReadAllBytes(Path.Combine(Path.GetTempPath(), "LOOPPRJ.BLP")), archive)
        ' The zip holds the rack list, the rack file and the project file (its names are plain text).
        Assert.All({"rack_metadata.json", "Rack 1.bpp", "Hall.blp"}, Sub(n) Assert.Contains(n, System.Text.Encoding.ASCII.GetString(archive)))
        Assert.Equal(8, File.ReadAllBytes(Path.Combine(device, "clock.bin")).Length)
        Assert.Equal(4660UI, Funzioni.ProjMan.get_plant_list()(0).RackUID)
        ' A device whose id has its high bit set.
        File.WriteAllLines(Path.Combine(device, "device.ini"), {"uid=3000000000"})
        Assert.Equal("Successfully programmed!", UsbJobs.Download(main, 0).Last())
        Assert.Equal(3000000000UI, Funzioni.ProjMan.get_plant_list()(0).RackUID)
        Dialogs.Run(Sub() main.Close(), DialogResult.No)
    End Sub

    <Fact>
    Public Sub RebootResetsTheDeviceAndConnectsAgain()
        UsbJobs.Attach()
        Dim main = TestApp.Start()
        TestApp.NewProject(main, "Hall")
        Dim old = Funzioni.UsbManager
        Dim sent As New List(Of Short)
        AddHandler old.USB.USB_RX_CMD, Sub(c) sent.Add(BitConverter.ToInt16(c, 0))
        Assert.Empty(Dialogs.Run(Sub() TestApp.Raise(main, "tbnReboot_Click")))

        Assert.Equal({57S}, sent)
        Assert.False(old.IsConnected)
        Assert.NotSame(old, Funzioni.UsbManager)
        Assert.True(Funzioni.UsbManager.IsConnected)
        Dialogs.Run(Sub() main.Close(), DialogResult.No)
    End Sub

    <Fact>
    Public Sub EventLogIsReadFromTheDeviceAndExportedNewestFirst()
        Dim device = UsbJobs.Attach()
        File.WriteAllBytes(Path.Combine(device, "log.bin"), LogEntry(SystemLog.LogType.LOG_SYS_POWER_ON, 18).Concat(LogEntry(SystemLog.LogType.LOG_SYS_POWER_OFF, 19)).ToArray())
        Dim main = TestApp.Start()
        TestApp.NewProject(main, "Hall")
        Assert.Empty(Dialogs.Run(Sub() TestApp.Raise(main, "btnReadSystem_Click")))
        Dim csv = Path.Combine(device, "log.csv")
        Dialogs.Run(Sub() TestApp.Raise(main, "btnSaveSettings_Click"), path:=csv)

        Assert.Equal({"ID,Date/Time,Log Type,Device,Log Payload",
                      "0,12/19/2024 3:04:05 AM,System power off,0x11,0x1234",
                      "1,12/18/2024 3:04:05 AM,System power on,1:1,0x1234"}, File.ReadAllLines(csv))
        Dialogs.Run(Sub() main.Close(), DialogResult.No)
    End Sub

    ''' <summary>A 32-byte device log entry from bus 0x11, code 0x1234, at 03:04:05 on the day of December 2024.</summary>
    Private Shared Function LogEntry(type As SystemLog.LogType, day As Byte) As Byte()
        Dim e(31) As Byte
        Dim head() As Byte = {type, &H11, &H34, &H12, 5, 4, 3, 0, day, 12, &HE8, 7}
        head.CopyTo(e, 0)
        Return e
    End Function
End Class

''' <summary>Steps and readings shared by the USB job and device tests.</summary>
Friend NotInheritable Class UsbJobs
    ''' <summary>Attaches the device stand-in with the given device.ini lines; returns its folder.</summary>
    Shared Function Attach(ParamArray ini() As String) As String
        TestDevice.Attach().Dispose()
        Dim folder = Environment.GetEnvironmentVariable("USB_LIB_DEVICE_DIR")
        File.WriteAllLines(Path.Combine(folder, "device.ini"), ini)
        Return folder
    End Function

    ''' <summary>
    ''' New project Hall on firmware 1.4.X (its downloads carry the project archive), a zone on each
    ''' rack and, unless told not, a VVF keyboard, with its default key, on the first; all through the tree.
    ''' </summary>
    Shared Function NewHall(Optional racks As Integer = 1, Optional keyboard As Boolean = True) As MainPage
        Dim main = TestApp.Start()
        Dialogs.Run(
            Sub()
                TestApp.Raise(main, "btnNew_Click")
                Dim form = TestApp.Field(Of NewProject)(main, "_currentControl")
                TestApp.Field(Of Control)(form, "PROJNAME").Text = "Hall"
                TestApp.Field(Of Control)(form, "PROJPWD").Text = "12345"
                TestApp.Field(Of DevExpress.XtraEditors.ComboBoxEdit)(form, "FirmwareVersion").EditValue = "1.4.X"
                TestApp.Raise(main, "btnSaveSettings_Click")
            End Sub)
        For id = 1 To racks
            If id > 1 Then
                TestApp.Focus(main, Function(n) n.TypeComponent = TypeComponent.Root)
                TestApp.Menu(main, "ToolStripMenuItem5")
            End If
            TestApp.Focus(main, Function(n) n.TypeComponent = TypeComponent.EV6Z AndAlso n.PlantId = id)
            TestApp.Menu(main, "TsmItemAddMZA")
        Next
        If Not keyboard Then Return main
        TestApp.Focus(main, Function(n) n.TypeComponent = TypeComponent.Rack AndAlso n.PlantId = 1)
        TestApp.Menu(main, "TsmItemAddVVF")
        Return main
    End Function

    ''' <summary>Verify, which must open no dialog; returns the progress log.</summary>
    Shared Function Verify(main As MainPage) As List(Of String)
        Assert.Empty(Dialogs.Run(Sub() TestApp.Raise(main, "tbtnComp_Click")))
        Return Log(TestApp.Field(Of CompilerProgressControl)(main, "_currentControl"))
    End Function

    ''' <summary>
    ''' Download plant: the rack selector, then for each index given (the first rack if none; -1
    ''' none) that rack and Apply; returns the progress log.
    ''' </summary>
    Shared Function Download(main As MainPage, ParamArray racks() As Integer) As List(Of String)
        Dialogs.Run(Sub() TestApp.Raise(main, "btnDownload_Click"))
        Dim view = TestApp.Field(Of CommandSelectRack)(main, "_currentControl")
        For Each rack In If(racks.Length = 0, {0}, racks)
            TestApp.Field(Of DevExpress.XtraEditors.ComboBoxEdit)(view, "CmbSelectedRack").SelectedIndex = rack
            Dialogs.Run(Sub() TestApp.Raise(main, "btnSaveSettings_Click"))
        Next
        Return Log(TestApp.Field(Of CompilerProgressControl)(view, "_control"))
    End Function

    Shared Function Log(progress As CompilerProgressControl) As List(Of String)
        Return TestApp.Field(Of ListView)(progress, "StatusListView").Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToList()
    End Function

    ''' <summary>A compiled table of the rack at that index of the plant list.</summary>
    Shared Function Table(rack As Integer, name As String) As Byte()
        Return File.ReadAllBytes(TablePath(rack, name))
    End Function

    ''' <summary>The file of that compiled table.</summary>
    Shared Function TablePath(rack As Integer, name As String) As String
        Return Funzioni.ProjMan.get_plant_list()(rack).GetPathName.Replace("\", "/") & "/bin/" & name & ".bin"
    End Function

    ''' <summary>The 10-byte name field at that offset.</summary>
    Shared Function Text(row() As Byte, offset As Integer) As String
        Return System.Text.Encoding.ASCII.GetString(row, offset, 10)
    End Function
End Class
