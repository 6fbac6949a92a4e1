''' <summary>
''' What the download and the reboot do when the device answers an error (_EINVAL) or nothing
''' (TIMEOUT).
''' </summary>
Public Class DeviceTests

    <Fact>
    Public Sub DownloadAndRebootReportTheDevicesErrorAnswers()
        Dim device = UsbJobs.Attach()
        Dim main = UsbJobs.NewHall()

        ' The device refuses the tables (its table store is a file): the archive is written, the
        ' download fails.
        File.WriteAllText(Path.Combine(device, "tables"), "")
        Assert.Equal("Error during USB programming", UsbJobs.Download(main).Last())
        Assert.True(File.Exists(Path.Combine(device, "sd", "LOOPPRJ.BLP")))

        ' The device refuses the SD card commands: the tables are stored without the archive.
        File.Delete(Path.Combine(device, "tables"))
        Directory.Delete(Path.Combine(device, "sd"), True)
        File.WriteAllText(Path.Combine(device, "sd"), "")
        Assert.Equal("Successfully programmed!", UsbJobs.Download(main).Last())
        Assert.True(File.Exists(Path.Combine(device, "tables", CInt(compilerLIB.tabSRC.cmdSAVE) & ".bin")))

        ' The device is unplugged: every command times out.
        Dim stored = Directory.GetFiles(Path.Combine(device, "tables")).Sum(Function(f) New FileInfo(f).Length)
        Funzioni.UsbManager.disconnect()
        Dim log = UsbJobs.Download(main)
        Assert.Contains("System programming impossible! USB connection error!!!", log)
        Assert.Equal("Error during USB programming", log.Last())
        Assert.Equal(stored, Directory.GetFiles(Path.Combine(device, "tables")).Sum(Function(f) New FileInfo(f).Length))
        Funzioni.UsbManager.disconnect()
        Assert.Contains(Dialogs.Run(Sub() TestApp.Raise(main, "tbnReboot_Click")), Function(s) s.Contains("Reboot Error - Timeout"))
        Dialogs.Run(Sub() main.Close(), DialogResult.No)
    End Sub
End Class
