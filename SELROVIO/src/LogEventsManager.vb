Imports System.Text
Imports TORVEREX
Imports TORVEREX.Funzioni

''' <summary>
''' Reads the device log from flash one entry at a time over USB and raises LogEventResult for each
''' decoded entry, stopping at the first failed transfer, blank page, end marker or decode error.
''' </summary>
Public Class LogEventsManager
    Public Event LogEventResult(ByVal i As Integer, ByVal j As Integer, ByVal log As TORVEREX.SystemLog.tLog)

    Public Sub ReaLogEvents()
        Dim MAX_LOG_ENTRIES As UInt16 = USBManager.LOG_SIZE

        Dim valid_log = 0

        ' Each request sends the loop index as the four bytes BitConverter produces for an
        ' Integer. At most USBManager.LOG_SIZE entries are read.
        For i As Integer = 0 To MAX_LOG_ENTRIES - 1
            Dim result = USBManager.send_to_usb(USBManager.READ_USB_DATA_FLASH, BitConverter.GetBytes(i))
            If result <> USBManager.USB_TX_STATE Then
                Exit For
            Else
                Const LogEntrySize As Integer = 32

                Dim data As Byte() = New Byte(31) {}

                ' The 32-byte entry is taken from offset 2 of the receive buffer, so the first two
                ' received bytes are not part of it.
                Buffer.BlockCopy(USBManager.get_usb_rx_data(), 2, data, 0, LogEntrySize)

                If IsEmptyPage(data) Then
                    Exit For
                End If

                Try
                    Dim log = New SystemLog.tLog(data)

                    ' An entry whose type is 255 ends the scan, as does any exception from the
                    ' tLog constructor.
                    If log.type = 255 Then
                        Exit For
                    End If

                    ' valid_log counts only the entries already raised, so the first argument is
                    ' the position among delivered entries, and the second argument is 0 at this
                    ' call.
                    RaiseEvent LogEventResult(valid_log, 0, log)
                    valid_log += 1
                Catch ex As Exception
                    Exit For
                End Try
            End If
        Next


        Console.WriteLine(String.Format("Loaded {0} valid log entries", valid_log))
    End Sub

    ''' <summary>
    ''' Returns True only when every byte is zero. An empty array also returns True.
    ''' </summary>
    Private Function IsEmptyPage(ByVal data As Byte()) As Boolean
        For Each item As Byte In data
            If item <> 0 Then
                Return False
            End If
        Next

        Return True
    End Function
End Class
