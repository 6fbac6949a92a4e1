Imports System.Text

''' <summary>
''' Holds the event-code enum, the description table and the tLog record parser; tLog looks up its
''' text in LOG_DESC_ARRAY by the numeric event code.
''' </summary>
Public Module SystemLog
    ''' <summary>
    ''' Event codes as stored in the first byte of each record. Only LOG_VOID and LOG_LAST have
    ''' explicit values; every other member is one more than the member before it, so
    ''' LOG_SYS_POWER_ON is 1 and LOG_SLU_AMP_FAIL is 7.
    ''' </summary>
    Public Enum LogType As Byte
        LOG_VOID = 0

        LOG_SYS_POWER_ON
        LOG_SYS_POWER_OFF
        LOG_SYS_SD_FAIL
        LOG_SYS_SD_RESUME
        LOG_SYS_CONFIG_FAIL
        LOG_SYS_CONFIG_OK

        LOG_SLU_AMP_FAIL
        LOG_SLU_AMP_RESUME

        LOG_ECU_GLOBAL_FAIL
        LOG_ECU_GLOBAL_RESUME
        LOG_ECU_FLASH_FAIL
        LOG_ECU_AMP_FAIL
        LOG_ECU_AMP_RESUME
        LOG_ECU_AB_UNPLUG
        LOG_ECU_AB_PLUG
        LOG_ECU_POWER_A_FAIL
        LOG_ECU_POWER_A_RESUME
        LOG_ECU_POWER_B_FAIL
        LOG_ECU_POWER_B_RESUME

        LOG_ZAC_GLOBAL_FAIL
        LOG_ZAC_GLOBAL_RESUME
        LOG_ZAC_MESSAGE_FAIL
        LOG_ZAC_MESSAGE_RESUME
        LOG_ZAC_LINE_FAIL
        LOG_ZAC_LINE_RESUME

        LOG_ZAC_LINE_CAL_FAIL
        LOG_ZAC_LINE_CAL_OK
        LOG_ZAC_AMP_FAIL
        LOG_ZAC_AMP_RESUME
        LOG_ZAC_USE_AMP_BCK
        LOG_ZAC_RELEASE_BCK

        LOG_SAC_GLOBAL_FAIL
        LOG_SAC_GLOBAL_RESUME
        LOG_SAC_LINE_FAIL
        LOG_SAC_LINE_RESUME
        LOG_SAC_MEASURE_FAIL
        LOG_SAC_MEASURE_RESUME
        LOG_SAC_AMP_BRIDGE_FAIL
        LOG_SAC_AMP_BRIDGE_RESUME

        LOG_MCM_BUTTON_PTY_FAIL
        LOG_MCM_BUTTON_PTY_RESUME
        LOG_MCM_MIC_PTY_FAIL
        LOG_MCM_MIC_PTY_RESUME
        LOG_MCM_LOCALMIC_PTY_FAIL
        LOG_MCM_LOCALMIC_PTY_RESUME

        LOG_KEY_GLOBAL_FAIL
        LOG_KEY_GLOBAL_RESUME
        LOG_KEY_MIKE_FAIL
        LOG_KEY_MIKE_RESUME
        LOG_KEY_TYPE_FAIL
        LOG_KEY_TYPE_RESUME
        LOG_PSM_A_FAIL
        LOG_PSM_A_RESUME
        LOG_PSM_B_FAIL
        LOG_PSM_B_RESUME
        LOG_PSMDC24V_A_FAIL
        LOG_PSMDC24V_A_RESUME
        LOG_PSMDC24V_B_FAIL
        LOG_PSMDC24V_B_RESUME

        LOG_EV_CONF_CHANGED
        LOG_EV_USB_PLUG
        LOG_EV_OLD_TIME
        LOG_EV_NEW_TIME
        LOG_EV_GPI_ALARM
        LOG_EV_GPI_RESUME
        LOG_EV_GPI_CUT
        LOG_EV_GPI_CUT_RESUME
        LOG_EV_GPI_SHORT
        LOG_EV_GPI_SHORT_RESUME
        LOG_EV_KEYBORD_ALARM
        LOG_EV_KEYBORD_RESUME
        LOG_EV_AUTHENTICATION
        LOG_EV_MNL_ALARM
        LOG_EV_MNL_RESUME

        LOG_SFT_LOG_FATAL_ERROR
        LOG_SFT_LOG_BUFFER_RESET
        LOG_SFT_SDMMC_FAIL
        LOG_SFT_INTBUS_FAIL
        LOG_SFT_FILES_CRC_FAIL
        LOG_SFT_FILES_CRC_RESUME
        LOG_SFT_SLU_CONF_FAIL
        LOG_SFT_EXT_CONF_FAIL
        LOG_SFT_DST_CONF_FAIL
        LOG_SFT_EVN_CONF_FAIL
        LOG_SFT_ADB_CONF_FAIL
        LOG_SFT_SCT_CONF_FAIL
        LOG_SFT_KCT_CONF_FAIL

        LOG_WATCHDOG_RESET
        LOG_LOOP_START
        LOG_LOOP_STOP

        LOG_LOOP_MASTER_STATUS
        LOG_LOOP_SLAVE_VOICE_ALARM_FAIL
        LOG_LOOP_SLAVE_VOICE_ALARM_RESUME
        LOG_LOOP_SLAVE_GLOBAL_FAIL
        LOG_LOOP_SLAVE_GLOBAL_RESUME
        LOG_LOOP_MASTER_FAIL
        LOG_LOOP_MASTER_RESUME
        LOG_LOOP_COMUNICATION_FAIL
        LOG_LOOP_COMUNICATION_RESUME

        ''' <summary>
        ''' A type byte of &amp;HFF makes the constructor and both row builders treat the record as
        ''' empty and fill the device, time and code columns with dashes.
        ''' </summary>
        LOG_LAST = &HFF
    End Enum

    ''' <summary>
    ''' A single NUL character, not an empty string, so LOG_VOID's entry does not trigger the
    ''' empty-text fallback in log_desc.
    ''' </summary>
    Public Const STRING_VOID As String = Chr(&H0)
    ''' <summary>
    ''' Indexed directly by the LogType value, so position n must hold the text for the member whose
    ''' value is n. Inserting or removing an entry or a member shifts every later description. Each
    ''' entry is localized once, when the module's fields are initialized.
    ''' </summary>
    Public LOG_DESC_ARRAY() As String = {STRING_VOID, "System power on".Localize(), "System power off".Localize(), " SD/MMC communication error".Localize(), "Resume SD/MMC communication error".Localize(), "Configuration error".Localize(), "Configuration OK".Localize(),
                                         "EV6Z-VA-SA spare amplifier error".Localize(), "Resume EV6Z-VA-SA spare amplifier error".Localize(), " EV8Z-VA-SA communication error".Localize(), "Resume EV8Z-VA-SA communication error".Localize(),
                                         "EV8Z-VA-SA flash error".Localize(), "EV8Z-VA-SA spare amplifier error".Localize(), "Resume EV8Z-VA-SA spare amplifier error".Localize(), "EV8Z-VA-SA Audio Bus Error".Localize(), "Resume EV8Z-VA-SA Audio Bus Error".Localize(),
                                         "MCLA-SA communication error".Localize(), "Resume MCLA-SA communication error".Localize(), "MCLA-SA message error".Localize(), "Resume MCLA-SA message error".Localize(), "MCLA-SA line error".Localize(), "Resume MCLA-SA line error".Localize(),
                                         "Choose before a master plant".Localize(), "Resume ZAC Message Error".ToString.Localize(), "ZAC Line Error".ToString.Localize(), "Resume ZAC Line Error".ToString.Localize(), "MCLA-SA Line Calibration Error".Localize(), "Resume MCLA-SA Line Calibration Error".Localize(),
                                         "MCLA-SA amplifier error".Localize(), "Resume MCLA-SA amplifier error".Localize(), "MCLA-SA spare amplifier in use".Localize(), "MCLA-SA spare amplifier released".Localize(), "MCL2-SA communication error".Localize(), "Resume MCL2-SA communication error".Localize(),
                                         "MCL2-SA line error".Localize(), "Resume MCL2-SA line error".Localize(), "MCL2-SA Line Measure Error".Localize(), "Resume MCL2-SA Line Measure Error".Localize(), "MCLA-SA - MCL2-SA Connection Error".Localize(), "Resume MCLA-SA - MCL2-SA Connection Error".Localize(),
                                         "MCM Button Pty cable Error(cut or short)".ToString.Localize(), "Resume MCM Button Pty cable Error(cut or short)".ToString.Localize(), "MCM Mic Pty cable error(cut or short)".ToString.Localize(), "Resume MCM Mic Pty cable error(cut or short)".ToString.Localize(), "MCM LocalMic Pty cable error(cut or short)".ToString.Localize(),
                                         "Resume MCM LocalMic Pty cable error(cut or short)".ToString.Localize(), "CMD-SA communication error".Localize(), "Resume CMD-SA communication error".Localize(), "Microphone base is out of order".Localize(), "Microphone base is no more out of order".Localize(), "M84IU-SA communication error".Localize(), "Resume M84IU-SA communication error".Localize(), "Power supply error on input A".Localize(),
                                         "Resume power supply error on input A".Localize(), "Power supply error on input B".Localize(), "Resume power supply error on input B".Localize(), "Power supply monitor error on input A".ToString.Localize(), "Resume Power supply monitor error on input A".ToString.Localize(), "Power supply monitor error on input B".ToString.Localize(), "Resume Power supply monitor error on input B".ToString.Localize(), "Configuration error".Localize(), "USB connected".Localize(), "Current time".Localize(), "New time".Localize(),
                                         "Start contact message alarm".Localize(), "Resume contact message alarm".Localize(), "Cut Cable on communication between Alarm System and EVAC error".Localize(), " Resume Cut Cable on communication between Alarm System and EVAC error".Localize(), "Short on communication between Alarm System and EVAC error".Localize(), "Resume Short on communication between Alarm System and EVAC error".Localize(), " Alarm comunication start from keyboard".Localize(), "Alarm comunication resume from keyboard".Localize(),
                                         "Log Authentication error".Localize(), "Select group".Localize(), "Select role".Localize(), "Log memory formatting error".Localize(), "Log memory reset".Localize(),
                                         "SD software error".Localize(), "Internal bus software error".Localize(), "CRC software error".Localize(), " Resume CRC software error".Localize(), "SLU configuration error".Localize(), "EXT Packet Table configuration error".Localize(),
                                         "DST Packet Table configuration error".Localize(), "EVN Packet Table configuration error".Localize(), "ADB Packet Table configuration error".Localize(),
                                         "SCT Packet Table configuration error".Localize(), "KCT Packet Table configuration error".Localize(),
                                         "Reset after Watchdog".Localize(), "Broadcast Start".Localize(), "Broadcast Stop".Localize(), "Master Loop Status".ToString.Localize(), "Loop Slave Voice Alarm".ToString.Localize(), "Resume Loop Slave Voice Alarm".ToString.Localize(), "Loop Slave Global Fail".ToString.Localize(), "Resume Loop Slave Gloabl Fail".ToString.Localize(), "Loop Master Fail".ToString.Localize(), "Loop Master Resume".ToString.Localize(), "Loop Communication Fail".Localize(), "Loop Communication Resume".ToString.Localize()}

    ''' <summary>
    ''' One decoded event record. The constructor builds it from the raw bytes, and the get_
    ''' functions read it back as display rows.
    ''' </summary>
    Public Structure tLog

        Public type As LogType
        Private device As String
        ''' <summary>
        ''' Two-byte event code. Index 0 is printed as the low byte and index 1 as the high byte of
        ''' the hex column.
        ''' </summary>
        Private payload() As Byte
        Private timestamp As DateTime
        ''' <summary>
        ''' Text carried in the record's last 20 bytes, decoded as UTF-16.
        ''' </summary>
        Private descrizione As String

        ''' <summary>
        ''' Expects this record layout: byte 0 is the type, byte 1 the bus id, bytes 2-3 the
        ''' payload, bytes 4-11 the time and bytes 12-31 the text. A full decode therefore needs at
        ''' least 32 bytes.
        ''' </summary>
        Public Sub New(ByVal data As Byte())

            ' Allocated before the type check so the hex column always has two bytes to print;
            ' they stay zero when nothing is copied in.
            payload = New Byte(1) {}
            type = data(0)
            ' Empty slot: no further bytes are read, so a record shorter than 32 bytes is accepted
            ' here.
            If type = LogType.LOG_LAST Then
                device = "-"
                timestamp = New DateTime
                descrizione = "-"
            Else
                ' A short array or an impossible date throws inside this block. The exception is
                ' swallowed, and any field not reached yet keeps its default: Nothing for text,
                ' the default DateTime, or zero payload bytes.
                Try
                    device = decompile_busid(data(1))
                    Buffer.BlockCopy(data, 2, payload, 0, &H2)
                    timestamp = extractTime(data, 4)
                    Dim descrizioneBuffer(19) As Byte
                    Buffer.BlockCopy(data, 12, descrizioneBuffer, 0, 20)
                    ' Ten UTF-16 characters. Nothing trims the result, so any NUL padding stays in
                    ' the string.
                    descrizione = Encoding.Unicode.GetString(descrizioneBuffer)
                Catch ex As Exception
                End Try
            End If

        End Sub

        ''' <summary>
        ''' Reads eight bytes from startOffset: second, minute, hour, day of week, day, month, then
        ''' the year as a 16-bit value. The day of week is read but not passed to DateTime. New
        ''' DateTime throws for out-of-range parts such as month 0, and the constructor catches that
        ''' exception.
        ''' </summary>
        Public Function extractTime(payload As Byte(), startOffset As Integer) As DateTime
            Dim second As Integer = payload(0 + startOffset)
            Dim minute As Integer = payload(1 + startOffset)
            Dim hour As Integer = payload(2 + startOffset)
            Dim dow As Integer = payload(3 + startOffset)
            Dim Day As Integer = payload(4 + startOffset)
            Dim month As Integer = payload(5 + startOffset)
            ' BitConverter follows machine byte order, which is little-endian on Windows, so the
            ' low byte of the year comes first: bytes &H10, &H07 give &H0710.
            Dim year As Integer = BitConverter.ToUInt16(payload, 6 + startOffset)
            Return New DateTime(year, month, Day, hour, minute, second)
        End Function


        Public Function get_type() As LogType
            Return type
        End Function

        Public Function get_device() As String
            Return device
        End Function


        ''' <summary>
        ''' Returns the structure's own array, not a copy, so changes the caller makes show up in
        ''' later hex columns.
        ''' </summary>
        Public Function get_payload() As Byte()
            Return payload
        End Function

        Public Function get_timestamp() As DateTime
            Return timestamp
        End Function

        ''' <summary>
        ''' Builds a four-column row of description, device, time and hex code. For empty records
        ''' the last three columns are dashes.
        ''' </summary>
        Public Function get_log_desc() As String()
            Dim res() As String = New String(3) {}
            If type = LogType.LOG_LAST Then
                res(0) = log_desc(type)
                res(1) = "-"
                res(2) = "-"
                res(3) = "-"
            Else
                res(0) = log_desc(type)
                res(1) = device
                ' Formatted with the current culture's default date and time pattern.
                res(2) = timestamp.ToString
                ' High byte first: payload bytes &H34 then &H12 give "0x1234". PadLeft keeps
                ' single-digit bytes two wide, so &H05, &H00 give "0x0005".
                res(3) = $"0x{Hex(payload(1)).PadLeft(2, "0")}{Hex(payload(0)).PadLeft(2, "0")}"
            End If

            Return res
        End Function

        ''' <summary>
        ''' Maps an event code to its text. LOG_LAST gives the localized "Empty log", and any code
        ''' inside the table gives its entry. A code past the end of LOG_DESC_ARRAY raises
        ''' IndexOutOfRangeException, which is caught so that the code itself is returned, converted
        ''' to String.
        ''' </summary>
        Public Function log_desc(_log As LogType) As String
            ' This local hides the structure's descrizione field, so the record's decoded text is
            ' not touched here.
            Dim descrizione As String = ""
            Try
                If _log.Equals(LogType.LOG_LAST) Then Return "Empty log".Localize()
                descrizione = LOG_DESC_ARRAY(_log)
                ' An empty or Nothing entry also falls back to the code value.
                If String.IsNullOrEmpty(descrizione) Then Return _log
            Catch ex As Exception
                Return _log
            End Try

            Return descrizione
        End Function

        ''' <summary>
        ''' Columns 0 to 3 are built exactly as in get_log_desc; the record's decoded text is added
        ''' as a fifth column.
        ''' </summary>
        Public Function get_log_description() As String()
            Dim res() As String = New String(4) {}
            If type = LogType.LOG_LAST Then
                res(0) = log_desc(type)
                res(1) = "-"
                res(2) = "-"
                res(3) = "-"
                res(4) = "-"
            Else
                res(0) = log_desc(type)
                res(1) = device
                res(2) = timestamp.ToString
                res(3) = $"0x{Hex(payload(1)).PadLeft(2, "0")}{Hex(payload(0)).PadLeft(2, "0")}"
                ' Can be Nothing if the constructor stopped before decoding the text.
                res(4) = descrizione
            End If

            Return res
        End Function

        ''' <summary>
        ''' Turns the bus-id byte into a device address whose format depends on the type field,
        ''' which is already set.
        ''' </summary>
        Public Function decompile_busid(compiledBusid As Byte) As String
            Dim decompiled As String = ""

            Select Case type
                Case LogType.LOG_SYS_POWER_OFF
                    ' Power-off records show the raw byte in hex, so 10 becomes "0x0A".
                    decompiled = "0x" + Hex(compiledBusid).PadLeft(2, "0")
                Case LogType.LOG_KEY_GLOBAL_FAIL, LogType.LOG_KEY_GLOBAL_RESUME, LogType.LOG_KEY_MIKE_FAIL, LogType.LOG_KEY_MIKE_RESUME,
                    LogType.LOG_EV_KEYBORD_ALARM, LogType.LOG_EV_KEYBORD_RESUME
                    ' Top bit, then the low seven bits: &H85 gives "1.5".
                    decompiled = $"{(compiledBusid >> 7)}.{compiledBusid And &H7F}"

                Case Else
                    ' High nibble, then low nibble: &H35 gives "3:5" and &HA2 gives "10:2".
                    decompiled = $"{(compiledBusid And &HF0) >> 4}:{compiledBusid And &HF}"

            End Select
            Return decompiled
        End Function

    End Structure

End Module
