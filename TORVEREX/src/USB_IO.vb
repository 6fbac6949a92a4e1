Imports System.Threading
Imports TORVEREX.header

''' <summary>
''' Wraps a USB_LIB.USB_CTL instance. Commands go out through its USB_SEND, and handlers bound by
''' Handles on the WithEvents field keep the last received data and command buffers and an online
''' flag. Connect and disconnect events set that flag and are raised again as updateStatus, so
''' callers subscribe to one event and can read IsConnected instead of subscribing to the library.
''' Dispose detaches the handlers, disconnects and drops the instance, after which every method that
''' touches USB fails.
''' </summary>
Public Class USB_IO

    'users defined output report 
    Dim usbRXCMD(0 To 1) As Byte
    ''' <summary>
    ''' Starts as a 62-byte buffer but is replaced by whatever array the library delivers, so its
    ''' length follows the received data.
    ''' </summary>
    Dim usbRXDATA(0 To 61) As Byte
    Private online As Boolean = False

    Public WithEvents USB As USB_LIB.USB_CTL

    'VID e PIDs
    Public Const VID As String = "4660"
    Public Const EV1000_PID As String = "5889"
    Public Const CEV_PID As String = "5890"

    ''' <summary>
    ''' Command codes for send_to_usb and its variants, which take them as Short.
    ''' </summary>
    Public Enum USB_COMMAND_ID
        ID_OK = 0
        ID_APPLICATION = 1
        ID_VERSION = 2
        ID_RFU0 = 3
        ID_RFU1 = 4
        ID_RFU2 = 5
        ID_COUNT_EP = 6
        ID_SAVE_EP = 7
        ID_ERASE_EP = 8
        ID_READ_EP = 9
        ID_COUNT_DP = 10
        ID_SAVE_DP = 11
        ID_ERASE_DP = 12
        ID_READ_DP = 13
        ID_COUNT_AB = 14
        ID_SAVE_AB = 15
        ID_ERASE_AB = 16
        ID_READ_AB = 17
        ID_COUNT_EV = 18
        ID_SAVE_EV = 19
        ID_ERASE_EV = 20
        ID_READ_EV = 21
        ID_COUNT_SC = 22
        ID_SAVE_SC = 23
        ID_ERASE_SC = 24
        ID_READ_SC = 25
        ID_COUNT_KB = 26
        ID_SAVE_KB = 27
        ID_ERASE_KB = 28
        ID_READ_KB = 29
        ID_ERASE_SLU_CFG = 30
        ID_SAVE_SLU_CFG_BRICK = 31
        ID_READ_SLU_CFG_BRICK = 32
        ID_SET_TIME = 33
        ID_READ_TIME = 34
        ID_READ_SERIAL = 35
        ID_READ_SWKEY = 36
        ID_SET_AUTH = 37
        ID_GET_LOG_PAGE = 38
        ID_ERASE_SDCARD = 39
        ID_CREATE_DIRECTORY = 40
        ID_CREATE_FILE = 41
        ID_APPEND_FILE = 42
        ID_TEMP_DIRECTORY = 43
        ID_TEMP_FILE = 44
        ID_DIRECTORY_DIMENSION = 45
        ID_FILENAME_DIMENSION = 46
        ID_FREE_FILE = 47
        ID_BLOCK_FILE_DIMENSION = 48
        ID_API_LVL1 = 49
        ID_MOUNT_SD = 50
        ID_DELETE_PROJECT = 51
        ID_DELETE_LOOPPROJECT = 52
        ID_FILELEN_PROJECT = 53
        ID_FILELEN_LOOPPROJECT = 54
        ID_CKS32_PROJECT = 55
        ID_CKS32_LOOPPROJECT = 56
        ID_SW_RESET = 57
        ID_API_LVL2 = 58
        ID_CMD_CALIB_ALL = 59
        ID_CMD_BKP_TEST = 60
        ID_API_LVL3 = 61
        ID_READ_UID = 62
        ' Table transfers of compilerLIB's tBINTABLE list.
        ASET_SRC_BUS_ADDRESS = 100
        ASET_SRC_BUS_DID
        ASET_SRC_BUS_EID
        ASET_SRC_BUS_SOURCE
        ASET_ZAC_ADDRESS
        ASET_ZAC_DID
        ASET_ZAC_EID
        ASET_SLOT_GROUP_MEMBERS
        ASET_SLOT_GROUP_TYPE
        ASET_SLOT_GROUP_DID
        ASET_SLOT_GROUP_MASK
        ASET_EXEC_PACK_SMODE
        ASET_EXEC_PACK_JVAL
        ASET_EXEC_PACK_JON
        ASET_EXEC_PACK_NEXT
        ASET_KBD_FUNCTION
        ASET_KBD_LED_QUOTE
        ASET_KBD_EXEC_PACK
        ASET_KBD_UEXEC_PACK
        ASET_DAB_ADDRESS
        ASET_DAB_REAL_ID
        ASET_DAB_MAC_B1
        ASET_BUS_MASK
        ASET_BUS_GROUP_ID
        ASET_BUS_MEMBER
        ASET_BUS_GROUP_NAME
        ID_ERR = 65535

    End Enum

    ''' <summary>
    ''' The device log: LOG_SIZE 32-byte entries, one read per READ_USB_DATA_FLASH with the entry
    ''' index; a transfer went through when send_to_usb returns USB_TX_STATE.
    ''' </summary>
    Public Const LOG_SIZE As UInt16 = 1024
    Public Const READ_USB_DATA_FLASH As Short = USB_COMMAND_ID.ID_GET_LOG_PAGE
    Public Const USB_TX_STATE As USB_LIB.USB_CTL.USB_RX_STATE = USB_LIB.USB_CTL.USB_RX_STATE._EOK

    Public Event updateStatus(ByVal stat As Boolean)

    Public Sub New()
        'internal hid interface
        USB = New USB_LIB.USB_CTL
    End Sub

    ''' <summary>
    ''' Setting the WithEvents field to Nothing also detaches its Handles clauses. After this call
    ''' USB is Nothing, so the send methods, init, connect and disconnect throw
    ''' NullReferenceException.
    ''' </summary>
    Public Sub Dispose()
        If IsNothing(Me.USB) = False Then
            ' scollego l'evento
            RemoveHandler Me.USB.USB_CONNECTED, AddressOf Me.evUSBOnline
            RemoveHandler Me.USB.USB_DISCONNECTED, AddressOf Me.evUSBOffline

            ' rimuovo bridge della connessione
            RemoveHandler Me.USB.USB_RX_DATA, AddressOf Me.rxUSB
            RemoveHandler Me.USB.USB_RX_CMD, AddressOf Me.rxUSBCMD
            ' disconnetto e nullo
            RemoveHandler Me.updateStatus, AddressOf Me.evUSBOnline

            Me.USB.USB_DISCONNECT()
            Me.USB = Nothing
        End If
    End Sub

    'usb bridge
    Private Sub rxUSB(ByVal rxDATA() As Byte) Handles USB.USB_RX_DATA
        ' Keeps the library's array by reference, so get_usb_rx_data returns that same array, and
        ' each later reception replaces it rather than filling it.
        Me.usbRXDATA = rxDATA
    End Sub

    Private Sub rxUSBCMD(ByVal rxCMD() As Byte) Handles USB.USB_RX_CMD
        Me.usbRXCMD = rxCMD
    End Sub

    Public Function get_usb_rx_data() As Byte()
        Return Me.usbRXDATA
    End Function

    ''' <summary>
    ''' The flag is set before updateStatus is raised, so a handler that reads IsConnected sees the
    ''' new state.
    ''' </summary>
    Public Sub evUSBOnline() Handles USB.USB_CONNECTED
        Me.online = True
        RaiseEvent updateStatus(True)
    End Sub

    Public Sub evUSBOffline() Handles USB.USB_DISCONNECTED
        Me.online = False
        RaiseEvent updateStatus(False)
    End Sub

    ''' <summary>
    ''' Blocks the calling thread for 50 ms before each send, so consecutive calls start at least
    ''' that far apart. send_to_usb_BP sends the same way without the wait, and send_to_usb_techlab
    ''' also drops the result.
    ''' </summary>
    Public Function send_to_usb(ByVal USB_COMMAND As Short, Optional ByVal tmpbuf() As Byte = Nothing) As USB_LIB.USB_CTL.USB_RX_STATE

        Thread.Sleep(50)
        Return USB.USB_SEND(USB_COMMAND, tmpbuf)

    End Function

    Public ReadOnly Property IsConnected() As Boolean
        Get
            Return Me.online
        End Get
    End Property

    Public Sub send_to_usb_techlab(ByVal USB_COMMAND As Short, Optional ByVal tmpbuf() As Byte = Nothing)
        USB.USB_SEND(USB_COMMAND, tmpbuf)
    End Sub

    Public Function send_to_usb_dorrelix(ByVal USB_COMMAND As Short, Optional ByVal tmpbuf() As Byte = Nothing) As USB_LIB.USB_CTL.USB_RX_STATE
        Return USB.USB_SEND(USB_COMMAND, tmpbuf)
    End Function

    Public Sub init(ByVal vid As String, ByVal pid As String, ByVal timeout As Integer)
        USB.USB_INIT(vid, pid, timeout)
    End Sub

    ''' <summary>
    ''' Returns the output report length reported by USB_CTL.
    ''' </summary>
    Public Function banana() As Integer
        Return Me.USB.USB_GET_OutputReportLenght
    End Function

    ''' <summary>
    ''' Hands the control to USB_CTL.USB_CONNECT; the connection state then arrives through the
    ''' USB_CONNECTED and USB_DISCONNECTED handlers.
    ''' </summary>
    Public Sub connect(ByVal hostForm As Windows.Forms.Control)
        USB.USB_CONNECT(hostForm)
    End Sub

    Public Sub disconnect()
        USB.USB_DISCONNECT()
    End Sub

    Public Function send_to_usb_BP(ByVal USB_COMMAND As Short, Optional ByVal tmpbuf() As Byte = Nothing) As USB_LIB.USB_CTL.USB_RX_STATE
        Return USB.USB_SEND(USB_COMMAND, tmpbuf)
    End Function

End Class
