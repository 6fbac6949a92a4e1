''' <summary>
''' Attaches the device stand-in over a new empty folder, as USB_LIB_DEVICE_DIR does for the program.
''' </summary>
Public Module TestDevice
    Public Function Attach() As USB_IO
        Dim folder = Path.Combine(Path.GetTempPath(), "selrovio-device", Guid.NewGuid().ToString("N"))
        Environment.SetEnvironmentVariable("USB_LIB_DEVICE_DIR", folder)
        Dim usb As New USB_IO()
        usb.init(USB_IO.VID, USB_IO.EV1000_PID, 1000)
        usb.connect(Nothing)
        Assert.True(usb.IsConnected)
        Return usb
    End Function
End Module
