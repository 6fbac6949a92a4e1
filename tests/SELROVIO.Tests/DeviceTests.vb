''' <summary>
''' The device stand-in, reached through USB_IO with the commands that the download sends.
''' </summary>
Public Class DeviceTests

    <Fact>
    Public Sub FileWrittenInBlocksReadsBackAsItsLengthAndChecksum()
        Dim data = Enumerable.Range(0, 200).Select(Function(i) CByte(i * 7 Mod 256)).ToArray()
        Dim usb = TestDevice.Attach()
        Assert.Equal(0, CInt(usb.send_to_usb(41, Text.Encoding.ASCII.GetBytes("LOOPPRJ.BLP"))))
        For offset = 0 To 124 Step 62
            Assert.Equal(0, CInt(usb.send_to_usb_BP(42, data.Skip(offset).Take(62).ToArray())))
        Next
        Dim tail = data.Skip(186).ToArray()
        usb.send_to_usb_techlab(48, Text.Encoding.ASCII.GetBytes(CStr(62 - tail.Length)))
        usb.send_to_usb_techlab(42, tail)

        Assert.Equal(0, CInt(usb.send_to_usb(54)))
        Assert.Equal(200UI, BitConverter.ToUInt32(usb.get_usb_rx_data(), 0))
        Assert.Equal(0, CInt(usb.send_to_usb(56)))
        Assert.Equal(CUInt(data.Sum(Function(b) CInt(b))), BitConverter.ToUInt32(usb.get_usb_rx_data(), 0))
        usb.send_to_usb_techlab(47)
        usb.Dispose()
    End Sub
End Class
