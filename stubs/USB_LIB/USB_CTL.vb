' Stand-in for the device's USB HID library (USB_LIB): plays the device itself. No device is attached unless
' the environment variable USB_LIB_DEVICE_DIR names a folder, which then holds the device's storage:
'   device.ini        uid=, serial=, options= (numbers; defaults 1, 1, 0): answers to 62/CMD_GET_NEXT_ADDRESS, 35/ASK_SERIAL, 36
'   log.bin           event log, raw 32-byte entries, read by 38 (index past the end: 32 bytes of &HFF)
'   clock.bin         the 8 bytes of the last 33 SET_TIME
'   sd\               the SD card: 39 erases it, 40 (43/45 for long names) makes folders, 41 (44/46) creates a file,
'                     42 appends 62-byte blocks (48 = ASCII count of unused bytes in the next block), 47 closes;
'                     52/54/56 act on LOOPPRJ.BLP, 51/53/55 on PROJECT.BLP (length, 32-bit byte sum)
'   tables\<cmd>.bin  the data of every other command (table transfers), appended in order; a table's
'                     erase command (101, 105, 108, 112, 116, 120, 123) empties the table of the
'                     command after it, its save command
Imports System.IO
Imports System.Text

Namespace USB_LIB

    Public Class USB_CTL

        Public Enum USB_RX_STATE
            _EOK = 0
            OK = 0
            EVERYTHING_OK = 0
            _EINVAL = 1
            TIMEOUT = 2
            _EBUSY = 3
            _EPOGOMODE = 4
        End Enum

        ' Outside USB_IO.USB_COMMAND_ID (0-65, 65535)
        Public Enum USB_CMD
            CMD_GET_INFO_PROD = &H1000
            CMD_GET_NEXT_ADDRESS = &H1001
        End Enum

        Public Event USB_RX_DATA(rxDATA() As Byte)
        Public Event USB_RX_CMD(rxCMD() As Byte)
        Public Event USB_CONNECTED()
        Public Event USB_DISCONNECTED()

        Private Const REPORT_LEN As Integer = 62
        Private Const LOOP_FILE As String = "LOOPPRJ.BLP"
        Private Const PRJ_FILE As String = "PROJECT.BLP"

        Private target As String        ' vid:pid from USB_INIT
        Private devDir As String        ' Nothing while no device is connected
        Private lastRx() As Byte
        Private apiLvl3 As Boolean
        Private openFile As String
        Private blockLen As Integer = REPORT_LEN
        Private dirName As String = ""  ' long names arrive in chunks
        Private fileName As String = ""

        Public Sub USB_INIT(vid As String, pid As String, timeout As Integer)
            target = vid & ":" & pid
        End Sub

        Public Sub USB_CONNECT(host As Windows.Forms.Control)
            Dim d = Environment.GetEnvironmentVariable("USB_LIB_DEVICE_DIR")
            If target Is Nothing OrElse String.IsNullOrEmpty(d) Then Return
            Directory.CreateDirectory(d)
            devDir = d
            apiLvl3 = False
            RaiseEvent USB_CONNECTED()
        End Sub

        Public Sub USB_DISCONNECT()
            If devDir Is Nothing Then Return
            devDir = Nothing
            openFile = Nothing
            RaiseEvent USB_DISCONNECTED()
        End Sub

        Public ReadOnly Property USB_GET_OutputReportLenght As Integer
            Get
                Return If(devDir Is Nothing, 0, REPORT_LEN)
            End Get
        End Property

        Public Sub OnPlugged(h As Integer)
            USB_CONNECT(Nothing)
        End Sub

        Public Sub OnUnplugged(h As Integer)
            USB_DISCONNECT()
        End Sub

        Public Sub OnChanged()
            If devDir Is Nothing Then USB_CONNECT(Nothing)
        End Sub

        Public Sub OnRead(h As Integer)
            If lastRx IsNot Nothing Then RaiseEvent USB_RX_DATA(lastRx)
        End Sub

        ''' <summary>
        ''' The reply is raised through USB_RX_DATA before this returns. TIMEOUT when no device answers.
        ''' </summary>
        Public Function USB_SEND(cmd As Short, buf() As Byte) As USB_RX_STATE
            If devDir Is Nothing Then Return USB_RX_STATE.TIMEOUT
            Dim rx(REPORT_LEN - 1) As Byte
            Dim st As USB_RX_STATE
            Try
                st = Answer(cmd, If(buf, New Byte() {}), rx)
            Catch ex As IOException
                st = USB_RX_STATE._EINVAL
            End Try
            lastRx = rx
            RaiseEvent USB_RX_CMD(BitConverter.GetBytes(cmd))
            RaiseEvent USB_RX_DATA(rx)
            ' SW_RESET: the device drops off the bus until the next USB_CONNECT
            If cmd = 57 AndAlso st = USB_RX_STATE._EOK Then USB_DISCONNECT()
            Return st
        End Function

        Private Function Answer(cmd As Short, buf() As Byte, rx() As Byte) As USB_RX_STATE
            Dim sd = Path.Combine(devDir, "sd")
            Select Case cmd
                Case 33
                    File.WriteAllBytes(Path.Combine(devDir, "clock.bin"), buf)
                Case 35, usb.HEADER.PackType.ASK_SERIAL
                    Put(rx, Ini("serial", 1))
                Case 36
                    rx(0) = CByte(Ini("options", 0) And &HFF)
                Case 38
                    If buf.Length < 4 Then Return USB_RX_STATE._EINVAL
                    Dim idx = BitConverter.ToUInt32(buf, 0)
                    Dim entry(31) As Byte
                    For i = 0 To 31 : entry(i) = &HFF : Next
                    Dim logFile = Path.Combine(devDir, "log.bin")
                    If File.Exists(logFile) Then
                        Using fs = File.OpenRead(logFile)
                            If (idx + 1L) * 32 <= fs.Length Then
                                fs.Position = idx * 32L
                                fs.Read(entry, 0, 32)
                            End If
                        End Using
                    End If
                    entry.CopyTo(rx, 2)
                Case 39
                    openFile = Nothing
                    If Directory.Exists(sd) Then Directory.Delete(sd, True)
                    Directory.CreateDirectory(sd)
                Case 40
                    Directory.CreateDirectory(SdPath(dirName & Txt(buf)))
                    dirName = ""
                Case 43
                    dirName &= Txt(buf)
                Case 45
                    dirName = ""
                Case 41
                    Dim name = fileName & Txt(buf)
                    fileName = ""
                    If name = "" Then Return USB_RX_STATE._EINVAL
                    openFile = SdPath(name)
                    Directory.CreateDirectory(Path.GetDirectoryName(openFile))
                    File.Create(openFile).Close()
                Case 44
                    fileName &= Txt(buf)
                Case 46
                    fileName = ""
                Case 42
                    If openFile Is Nothing Then Return USB_RX_STATE._EINVAL
                    Dim data(blockLen - 1) As Byte
                    Array.Copy(buf, data, Math.Min(blockLen, buf.Length))
                    blockLen = REPORT_LEN
                    Using fs As New FileStream(openFile, FileMode.Append)
                        fs.Write(data, 0, data.Length)
                    End Using
                Case 48
                    Dim unused = CInt(Val(Txt(buf)))
                    If unused < 0 OrElse unused > REPORT_LEN Then Return USB_RX_STATE._EINVAL
                    blockLen = REPORT_LEN - unused
                Case 47
                    openFile = Nothing
                Case 49, 50
                    Directory.CreateDirectory(sd)
                Case 51, 52
                    File.Delete(SdPath(If(cmd = 51, PRJ_FILE, LOOP_FILE)))
                Case 53 To 56
                    Dim f = SdPath(If(cmd Mod 2 = 1, PRJ_FILE, LOOP_FILE))
                    If File.Exists(f) Then
                        Dim bytes = File.ReadAllBytes(f)
                        Dim sum As Long = 0
                        For Each b In bytes : sum += b : Next
                        Put(rx, If(cmd < 55, bytes.Length, sum And &HFFFFFFFFL))
                    End If
                Case 61
                    apiLvl3 = True
                Case 62, USB_CMD.CMD_GET_NEXT_ADDRESS
                    If cmd = 62 AndAlso Not apiLvl3 Then Return USB_RX_STATE._EINVAL
                    Put(rx, Ini("uid", 1))
                Case 57, USB_CMD.CMD_GET_INFO_PROD
                    ' status only (57: USB_SEND disconnects after the reply)
                Case 101, 105, 108, 112, 116, 120, 123
                    Dim tab = Path.Combine(devDir, "tables", (cmd + 1) & ".bin")
                    Directory.CreateDirectory(Path.GetDirectoryName(tab))
                    File.WriteAllBytes(tab, New Byte() {})
                Case Else
                    Dim tab = Path.Combine(devDir, "tables", cmd & ".bin")
                    Directory.CreateDirectory(Path.GetDirectoryName(tab))
                    Using fs As New FileStream(tab, FileMode.Append)
                        fs.Write(buf, 0, buf.Length)
                        Put(rx, fs.Length)
                    End Using
            End Select
            Return USB_RX_STATE._EOK
        End Function

        Private Function SdPath(name As String) As String
            Return Path.Combine(devDir, "sd", name.Replace("/"c, Path.DirectorySeparatorChar).TrimStart(Path.DirectorySeparatorChar))
        End Function

        ' ASCII up to the first zero byte
        Private Shared Function Txt(buf() As Byte) As String
            Return Encoding.ASCII.GetString(buf).Split(ChrW(0))(0)
        End Function

        Private Shared Sub Put(rx() As Byte, value As UInteger)
            BitConverter.GetBytes(value).CopyTo(rx, 0)
        End Sub

        Private Function Ini(key As String, def As UInteger) As UInteger
            Dim f = Path.Combine(devDir, "device.ini")
            If File.Exists(f) Then
                For Each line In File.ReadAllLines(f)
                    Dim kv = line.Split("="c)
                    If kv.Length = 2 AndAlso kv(0).Trim().ToLower() = key Then Return CUInt(Val(kv(1)))
                Next
            End If
            Return def
        End Function

    End Class

End Namespace

Namespace usb
    Public Class HEADER
        Public Enum PackType
            ASK_SERIAL = &H1002 ' outside USB_IO.USB_COMMAND_ID
        End Enum
    End Class
End Namespace
