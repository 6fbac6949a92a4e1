Imports System.IO
Imports System.Windows.Forms
Imports USB_LIB
''' <summary>
''' Provide a utility/wrapper for
''' the USB library
''' </summary>
Public Module UsbHelper

    ''' <summary>
    ''' Commands of the reboot, clock and SD-card writing routines below, as USB_COMMAND_ID codes.
    ''' </summary>
    Public Enum UsbCommand
        REBOOT_CMD = USB_IO.USB_COMMAND_ID.ID_SW_RESET
        SET_TIME = USB_IO.USB_COMMAND_ID.ID_SET_TIME
        NEW_ERASEDISK_CMD_DORRELIXS = USB_IO.USB_COMMAND_ID.ID_ERASE_SDCARD
        NEW_MAKEDIR_CMD_DORRELIXS = USB_IO.USB_COMMAND_ID.ID_CREATE_DIRECTORY
        NEW_MAKEDIR_NACK_CMD_DORRELIXS = USB_IO.USB_COMMAND_ID.ID_DIRECTORY_DIMENSION
        NEW_MAKEDIR_CONT_CMD_DORRELIXS = USB_IO.USB_COMMAND_ID.ID_TEMP_DIRECTORY
        NEW_MAKEFILE_CMD_DORRELIXS = USB_IO.USB_COMMAND_ID.ID_CREATE_FILE
        NEW_MAKEFILE_NACK_CMD_DORRELIXS = USB_IO.USB_COMMAND_ID.ID_FILENAME_DIMENSION
        NEW_MAKEFILE_CONT_CMD_DORRELIXS = USB_IO.USB_COMMAND_ID.ID_TEMP_FILE
        NEW_WRITEFILE_CMD_DORRELIXS = USB_IO.USB_COMMAND_ID.ID_APPEND_FILE
        NEW_FREEFILE_CMD_DORRELIXS = USB_IO.USB_COMMAND_ID.ID_FREE_FILE
        NEW_SETSIZE_CMD_DORRELIXS = USB_IO.USB_COMMAND_ID.ID_BLOCK_FILE_DIMENSION
    End Enum

    ''' <summary>
    ''' Chooses between the success alert and the error message at the end of WriteRemoteSD. The
    ''' description below is localized into those error messages.
    ''' </summary>
    Dim usb_warning As Boolean = False
    Dim usb_warning_description As String = ""

    ''' <summary>
    ''' Per-kind flags for long names. 0 means the length header for the current name has not been
    ''' sent yet, and the final short chunk resets the flag to 0 for the next name.
    ''' </summary>
    Dim temp_index As Integer
    Dim temp_index_file As Integer
    Dim path_iniziale As String = ""
    ''' <summary>
    ''' Largest payload per chunk. Names and file data are split at this size.
    ''' </summary>
    Dim PACKET_SIZE As Integer = 62
    ''' <summary>
    ''' Length of the chosen root folder. Paths are cut after it plus one separator to form device
    ''' paths.
    ''' </summary>
    Dim lunghezza_path_iniziale As Integer
    ''' <summary>
    ''' Acts as a one-shot switch in WriteRemoteSD. Only the value 1000 triggers initialising and
    ''' connecting the USB manager, after which it becomes 1.
    ''' </summary>
    Dim timeout_usb As Integer
    ''' <summary>
    ''' Progress counters. bytes_totali is filled by the verifica_ methods before writing, and
    ''' bytes_spediti grows as names and data chunks are sent.
    ''' </summary>
    Dim bytes_totali, bytes_spediti As Long
    Dim percentuale As Integer
    ''' <summary>
    ''' Whatever the result, the connection is taken offline and disconnected, and UsbManager is set
    ''' to Nothing. It must therefore be assigned again before any further command.
    ''' </summary>
    Public Sub Reboot()
        Select Case UsbManager.send_to_usb(UsbCommand.REBOOT_CMD, Nothing)
            Case USB_CTL.USB_RX_STATE._EINVAL
                FlyoutMessageHelper.Show(
                "Reboot Error",
                "An error occurred while trying to reboot the device. Please check the connection and firmware version, then try again.",
                FlyoutMessageHelper.FlyoutMessageType.OK
            )
            Case USB_CTL.USB_RX_STATE.TIMEOUT
                FlyoutMessageHelper.Show(
                "Reboot Error - Timeout",
                "The device did not respond in time. Please check the connection then try again.",
                FlyoutMessageHelper.FlyoutMessageType.OK
                )
            Case USB_CTL.USB_RX_STATE._EBUSY
                FlyoutMessageHelper.Show(
                "Reboot Error - Device Busy",
                "The device is currently busy and cannot reboot. Please try again in a moment.",
                FlyoutMessageHelper.FlyoutMessageType.OK
                )
            Case USB_CTL.USB_RX_STATE._EPOGOMODE
                FlyoutMessageHelper.Show(
                "Reboot Error",
                "The device could not be rebooted. Please check that the firmware version is supported and try again.",
                FlyoutMessageHelper.FlyoutMessageType.OK
                )
            ' Success shows no message but still falls through to the teardown below.
            Case USB_CTL.USB_RX_STATE._EOK
                'nothing
        Case Else
                FlyoutMessageHelper.Show(
                "Reboot Error",
                "An error occurred while trying to reboot the device. Please check the connection and firmware version, then try again.",
                FlyoutMessageHelper.FlyoutMessageType.OK
            )
        End Select
        UsbManager.evUSBOffline()
        UsbManager.disconnect()
        UsbManager = Nothing
    End Sub

    Public Sub SetTime()
        InitUsb(UsbManager, ProjectInfoModule.ProjectType.EV1000)
        ' b(7) gives eight bytes: second, minute, hour, weekday (Sunday is 0), day and month, then
        ' two bytes of year.
        Dim b(7) As Byte
        b(0) = Now.Second
        b(1) = Now.Minute
        b(2) = Now.Hour
        b(3) = Now.DayOfWeek
        b(4) = Now.Day
        b(5) = Now.Month
        ' The two bytes from convNUM fill positions 6 and 7, in the byte order convNUM produces.
        Array.Copy(Funzioni.convNUM(Now.Year), 0, b, 6, 2)
        UsbManager.send_to_usb(UsbCommand.SET_TIME, b)
    End Sub

    Public Sub WriteRemoteSD(hostFor As Control)
        ' Counters are reset on each call, so progress reflects only this run.
        bytes_spediti = 0
        bytes_totali = 0
        percentuale = 0
        usb_warning = False
        If timeout_usb = 1000 Then
            timeout_usb = 1
            InitUsb(UsbManager, ProjectInfoModule.ProjectType.EV1000)
            UsbManager.connect(hostFor)
        End If
        Dim project As New ProjectInfoModule.tINFO()
        ProjMan.get_project_info(project)
        Dim folder_select As New FolderBrowserDialog
        ' The dialog starts at the project's folder under the default store path.
        folder_select.SelectedPath = SettingsManager.getDEFAULT_STORE_PATH + "\" + ProjMan.get_project_info.projname
        Try
            If folder_select.ShowDialog() = DialogResult.OK Then
                path_iniziale = folder_select.SelectedPath
                lunghezza_path_iniziale = Len(path_iniziale)
                ' This pre-pass only sums sizes. It counts the names of top-level folders but not
                ' their contents.
                For Each destinationFile In Directory.GetFiles(path_iniziale)
                    verifica_nome_file(destinationFile)
                Next
                For Each sourceDirectory In Directory.GetDirectories(path_iniziale)
                    verifica_nome_cartella(sourceDirectory)
                Next
                ' Erase is sent before any write. A result of 0 stops with a format error before
                ' anything is written; erase_sd as written returns 1.
                Dim [erase] As Integer = erase_sd()
                If [erase] = 0 Then
                    LoggerHelper.LogError(TranslationExtensions.Localize("SD CARD FORMAT ERROR"))
                    FlyoutMessageHelper.Show(TranslationExtensions.Localize("Error"), TranslationExtensions.Localize("SD CARD FORMAT ERROR") & System.Environment.NewLine & TranslationExtensions.Localize(usb_warning_description), FlyoutMessageHelper.FlyoutMessageType.OK)
                    Exit Sub
                ElseIf [erase] = 1 Then
                    ' Root files are written before folders. Each folder is then written
                    ' depth-first by scrivi_cartella_usb.
                    For Each destinationFile In Directory.GetFiles(path_iniziale)
                        scrivi_file_usb(destinationFile)
                    Next
                    For Each sourceDirectory In Directory.GetDirectories(path_iniziale)
                        scrivi_cartella_usb(sourceDirectory)
                    Next
                    If Not usb_warning Then
                        AlertHelper.Show(TranslationExtensions.Localize("success"), TranslationExtensions.Localize("SD CARD WRITED SUCCESSFULLY"), True, False)
                    End If
                    If usb_warning Then
                        LoggerHelper.LogError(TranslationExtensions.Localize("SD CARD WRITE ERROR: ") & " " & TranslationExtensions.Localize(usb_warning_description))
                        FlyoutMessageHelper.Show(TranslationExtensions.Localize("Error"), TranslationExtensions.Localize("SD CARD WRITE ERROR:") & System.Environment.NewLine & TranslationExtensions.Localize(usb_warning_description), FlyoutMessageHelper.FlyoutMessageType.OK)
                    End If
                End If
            End If
        Catch ex As Exception
            ' Failures, including file errors in the pre-pass, are only logged: no message is
            ' shown and the run stops.
            LoggerHelper.LogError(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sends one SD card command. An answer other than _EOK sets usb_warning, with the answer's
    ''' name as usb_warning_description, so WriteRemoteSD ends with the error message.
    ''' </summary>
    Private Sub send_sd(cmd As UsbCommand, Optional buf() As Byte = Nothing)
        Dim state = UsbManager.send_to_usb_dorrelix(cmd, buf)
        If state <> USB_CTL.USB_RX_STATE._EOK Then
            usb_warning = True
            usb_warning_description = state.ToString()
        End If
    End Sub

    Public Function erase_sd() As Integer
        ' Sends the erase command with no payload and returns 1 whatever the reply; a failed reply
        ' only sets usb_warning.
        send_sd(UsbCommand.NEW_ERASEDISK_CMD_DORRELIXS, Nothing)
        Return 1
    End Function

    ''' <summary>
    ''' Names up to 62 characters go in one MAKEDIR packet. A longer name first sends a NACK packet
    ''' with its total length as decimal ASCII digits, then 62-character CONT chunks by recursion,
    ''' then the remainder as MAKEDIR. A 150-character name sends header "150", characters 0-61,
    ''' characters 62-123, then the last 26 characters as MAKEDIR.
    ''' </summary>
    Public Function create_directory_sd(ByVal nome_directory As String) As UShort
        If Len(nome_directory) <= PACKET_SIZE Then

            ' Resets the flag so the next long name sends its own length header.
            temp_index = 0
            send_sd(UsbCommand.NEW_MAKEDIR_CMD_DORRELIXS, Text.Encoding.ASCII.GetBytes(nome_directory))
            bytes_spediti = bytes_spediti + Len(nome_directory)
            Return 1
        Else
            If temp_index = 0 Then
                Dim i As Integer
                Dim lunghezza As String
                lunghezza = Len(nome_directory)

                ' Sized two bytes beyond the digit count, so the digits are followed by two zero
                ' bytes: "150" gives 49,53,48,0,0.
                Dim vettore_pacchetto(0 To Len(lunghezza) + 1) As Byte
                For i = 0 To Len(lunghezza) - 1
                    vettore_pacchetto(i) = Convert.ToByte(lunghezza(i))
                Next
                send_sd(UsbCommand.NEW_MAKEDIR_NACK_CMD_DORRELIXS, vettore_pacchetto)
                temp_index = 1
            End If
            If temp_index = 1 Then
                Dim sottostringa As String
                sottostringa = nome_directory.Substring(0, PACKET_SIZE)
                Dim rimanenza As String
                rimanenza = nome_directory.Substring(PACKET_SIZE, Len(nome_directory) - PACKET_SIZE)
                send_sd(UsbCommand.NEW_MAKEDIR_CONT_CMD_DORRELIXS, Text.Encoding.ASCII.GetBytes(sottostringa))

                bytes_spediti = bytes_spediti + PACKET_SIZE
                ' Recursion ends when the remainder fits in one packet. The flag stays 1 in
                ' between, so the header goes out only once.
                create_directory_sd(rimanenza)
            End If
            Return 1
        End If
    End Function

    ''' <summary>
    ''' Uses the same chunking as create_directory_sd, but with the MAKEFILE commands and its own
    ''' flag, so file names and folder names never share header state.
    ''' </summary>
    Public Function create_file_sd(ByVal nome_file As String) As UShort
        If Len(nome_file) <= PACKET_SIZE Then

            temp_index_file = 0
            send_sd(UsbCommand.NEW_MAKEFILE_CMD_DORRELIXS, Text.Encoding.ASCII.GetBytes(nome_file))
            bytes_spediti = bytes_spediti + Len(nome_file)
            Return 1
        Else
            If temp_index_file = 0 Then
                Dim i As Integer
                Dim lunghezza As String
                lunghezza = Len(nome_file)

                Dim vettore_pacchetto(0 To Len(lunghezza) + 1) As Byte
                For i = 0 To Len(lunghezza) - 1
                    vettore_pacchetto(i) = Convert.ToByte(lunghezza(i))
                Next
                send_sd(UsbCommand.NEW_MAKEFILE_NACK_CMD_DORRELIXS, vettore_pacchetto)
                temp_index_file = 1
            End If
            If temp_index_file = 1 Then
                Dim sottostringa As String
                sottostringa = nome_file.Substring(0, PACKET_SIZE)
                Dim rimanenza As String
                rimanenza = nome_file.Substring(PACKET_SIZE, Len(nome_file) - PACKET_SIZE)
                send_sd(UsbCommand.NEW_MAKEFILE_CONT_CMD_DORRELIXS, Text.Encoding.ASCII.GetBytes(sottostringa))

                bytes_spediti = bytes_spediti + PACKET_SIZE
                create_file_sd(rimanenza)
            End If
            Return 1
        End If
    End Function

    Public Function scrivi_file_usb(ByVal path_file_pc As String)
        Dim stream_file As FileStream
        ' With root "C:\P" (length 4), "C:\P\a\b.txt" gives "a\b.txt", which becomes "a/b.txt" for
        ' the device.
        Dim destination_path As String = path_file_pc.Substring(lunghezza_path_iniziale + 1, Len(path_file_pc) - 1 - lunghezza_path_iniziale)
        Dim lunghezza_vettore As Integer
        lunghezza_vettore = 0
        If destination_path.Contains("\") Then
            destination_path = Replace(destination_path, "\", "/")
        End If
        ' The file entry is created on the device before its data. Every file then ends with
        ' free_filename, either after the data or straight away for an empty file.
        create_file_sd(destination_path)
        stream_file = File.Open(path_file_pc, FileMode.Open, FileAccess.Read)
        Try
            ' One byte longer than the file; only Length bytes are passed on.
            Dim str_in_byte(0 To stream_file.Length) As Byte
            lunghezza_vettore = stream_file.Length
            If stream_file.Length > 0 Then
                stream_file.Read(str_in_byte, 0, stream_file.Length)
                stream_file.Close()
                If lunghezza_vettore > 0 Then
                    write_file_sd_new(str_in_byte, lunghezza_vettore)
                End If
                str_in_byte = Nothing
                stream_file = Nothing
            Else
                free_filename()
            End If
        Finally
            If stream_file IsNot Nothing Then
                stream_file.Close()
            End If
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Sends full 62-byte chunks while more than 62 bytes remain, then a size command, then a final
    ''' packet with the rest, and finally frees the file. For 150 bytes: bytes 0-61 and 62-123 as
    ''' chunks, size value 36 (62 minus 26), then the last 26 bytes.
    ''' </summary>
    Public Function write_file_sd_new(ByVal contenuto() As Byte, ByVal lunghezza As Integer) As UShort
        Dim i As Integer
        Dim percento As Integer
        Dim lunghezza_input As Integer = lunghezza
        Dim indice As Integer = 0
        ' 0 To PACKET_SIZE gives 63 bytes. The last byte stays 0 and is sent with each full chunk.
        Dim vettore_pacchetto(0 To PACKET_SIZE) As Byte
        ' The test is strictly greater, so a file of exactly 62 bytes skips the loop and goes out
        ' as the final packet with size value 0.
        While lunghezza > PACKET_SIZE
            For i = 0 To PACKET_SIZE - 1
                vettore_pacchetto(i) = contenuto(i + indice)
            Next
            send_sd(UsbCommand.NEW_WRITEFILE_CMD_DORRELIXS, vettore_pacchetto)
            bytes_spediti = bytes_spediti + PACKET_SIZE
            ' Computed before the remaining count drops, so for a 150-byte file the first chunk
            ' reports 0 and the second 41.
            percento = CInt(Fix((((lunghezza_input - lunghezza)) / lunghezza_input) * 100))
            If percento > 100 Then
                percento = 100
            End If
            If percento <> percentuale Then
                percentuale = percento
            End If
            lunghezza = lunghezza - PACKET_SIZE
            indice = indice + PACKET_SIZE
        End While
        Dim lunghezza_restante As Integer = PACKET_SIZE - lunghezza
        dimensione_blocco_sd(lunghezza_restante)
        ' Holds lunghezza+1 bytes, the last one zero, like the other packet buffers.
        Dim vettore_pacchetto_ridotto(0 To (lunghezza)) As Byte
        For i = 0 To lunghezza - 1
            vettore_pacchetto_ridotto(i) = contenuto(i + indice)
        Next
        send_sd(UsbCommand.NEW_WRITEFILE_CMD_DORRELIXS, vettore_pacchetto_ridotto)
        bytes_spediti = bytes_spediti + lunghezza

        free_filename()
        Return 1
    End Function


    Public Function free_filename() As Integer
        send_sd(UsbCommand.NEW_FREEFILE_CMD_DORRELIXS, Nothing)
        Return 1
    End Function


    ''' <summary>
    ''' Sends the value as its decimal digits in ASCII plus two zero bytes, e.g. 36 becomes
    ''' 51,54,0,0.
    ''' </summary>
    Public Function dimensione_blocco_sd(ByVal dimensione As Integer) As Integer
        Dim i As Integer
        Dim lunghezza As String
        lunghezza = dimensione

        Dim vettore_pacchetto(0 To Len(lunghezza) + 1) As Byte
        For i = 0 To Len(lunghezza) - 1
            vettore_pacchetto(i) = Convert.ToByte(lunghezza(i))
        Next
        send_sd(UsbCommand.NEW_SETSIZE_CMD_DORRELIXS, vettore_pacchetto)

        Return 1
    End Function

    ''' <summary>
    ''' Creates the folder on the device before its files and subfolders, so every parent exists
    ''' before its children are written.
    ''' </summary>
    Public Function scrivi_cartella_usb(ByVal path_cartella_pc As String)
        Dim destination_path As String = path_cartella_pc.Substring(lunghezza_path_iniziale + 1, Len(path_cartella_pc) - 1 - lunghezza_path_iniziale)
        If destination_path.Contains("\") Then
            destination_path = Replace(destination_path, "\", "/")
        End If
        create_directory_sd(destination_path)
        For Each destinationFile In Directory.GetFiles(path_cartella_pc)
            scrivi_file_usb(destinationFile)

        Next
        For Each sourceDirectory In Directory.GetDirectories(path_cartella_pc)
            scrivi_cartella_usb(sourceDirectory)
        Next
        Return 0
    End Function
    Public Sub verifica_nome_file(ByVal path_cartella As String)
        Dim nome_file As String = System.IO.Path.GetFileName(path_cartella)
        ' Both the name length and the content length count toward the total, mirroring the name
        ' and data bytes the write pass adds.
        bytes_totali = bytes_totali + Len(nome_file)
        Dim stream_file As FileStream
        ' Opening each file here means an unreadable file fails in the pre-pass, before the card
        ' is erased.
        stream_file = File.Open(path_cartella, FileMode.Open, FileAccess.Read)
        bytes_totali = bytes_totali + stream_file.Length
        stream_file.Close()
    End Sub
    Public Sub verifica_nome_cartella(ByVal path_cartella As String)
        Dim nome_file As String = System.IO.Path.GetFileName(path_cartella)
        bytes_totali = bytes_totali + Len(nome_file)
    End Sub

    Public Sub InitUsb(ByRef usbMan As USB_IO, Optional ByVal typeProject As ProjectInfoModule.ProjectType = ProjectInfoModule.ProjectType.EV1000)
        Dim usbVid As Integer
        ' A type of 0 means the current project's type is used instead of the argument.
        Dim eFType = If(typeProject = 0, ProjMan.get_project_info().projectType, typeProject)
        Select Case eFType
            Case ProjectInfoModule.ProjectType.CEV
                ' The text values are converted to Integer on assignment. CEV projects get one
                ' vendor id and all other types get the other.
                usbVid = "5890"
            Case Else
                usbVid = "5889"
        End Select
        ' Re-initialises the passed manager in place; callers pass UsbManager itself by reference.
        usbMan.init("4660", usbVid, 1000)
    End Sub
End Module
