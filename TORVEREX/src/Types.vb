Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Xml
Imports TORVEREX.header
Imports TORVEREX.exec_pack

''' <summary>
''' Holds the value structures the tools share: contact-input and message settings that serialize to
''' XML, WAV header checks, and small records for buses, repository entries and checksums. Each
''' reportXML writes child elements inside an element the caller has already opened, and the
''' matching loadXML reads the same names back from a node, so both sides must keep element names in
''' step. gpiconf nests its execPack under a Packet element and hands that part to the pack's own
''' reportXML and loadXML. For audio, get_wave_params reads a file header and validate compares the
''' result with a reference built by get_wave_ref.
''' </summary>
Public Class Types

    ''' <summary>
    ''' Both lists are Nothing in a default structure, so new_analysis must run before add_verbose
    ''' or add_dest; calling it again replaces both lists and clears the used flag.
    ''' </summary>
    Public Structure UsedDestinations

        Private used As Boolean
        Private verbose_list As List(Of String)
        Private dest_list As List(Of String)

        Public Sub new_analysis()

            Me.verbose_list = New List(Of String)
            Me.dest_list = New List(Of String)

            Me.used = False

        End Sub

        Public Sub add_verbose(ByVal str)

            Me.verbose_list.Add(str)

        End Sub

        Public Sub add_dest(ByVal str)

            Me.dest_list.Add(str)

        End Sub

        Public Sub update_used(ByVal us As Boolean)

            Me.used = us

        End Sub

        Public Function isUsed() As Boolean

            Return Me.used

        End Function

        ''' <summary>
        ''' Every line is followed by CRLF, so lines a and b give a, CRLF, b, CRLF; an empty list
        ''' gives an empty string.
        ''' </summary>
        Public Function get_text() As String

            Dim descrizione As String = ""

            For index As Integer = 0 To Me.verbose_list.Count - 1

                descrizione = descrizione & Me.verbose_list(index) & vbCrLf

            Next

            Return descrizione

        End Function

    End Structure

    Public Structure MessageSettings
        Public enable As Boolean
        Public msgfile As String

        Public Sub reportXML(ByRef writer As XmlTextWriter)

            writer.WriteStartElement("Enable")
            writer.WriteString(enable.ToString)
            writer.WriteEndElement()

            writer.WriteStartElement("MSGFile")
            writer.WriteString(msgfile)
            writer.WriteEndElement()

        End Sub

        Public Sub loadXML(myMSG As Xml.XmlNode)

            ' The implicit String-to-Boolean conversion accepts the True or False text that
            ' reportXML writes and throws on other text.
            enable = myMSG("Enable").InnerText
            msgfile = myMSG("MSGFile").InnerText

        End Sub

    End Structure

    Public Structure gpiconf

        Public ENABLE As GPIEN
        Public MODE As GPIMODE
        Public TRIGGER As GPITRIG
        Public AUDIOLEN As Integer
        Public exPack As execPack

        ''' <summary>
        ''' Resets to disabled, PTT and falling edge and re-initialises exPack with the given pack
        ''' type; AUDIOLEN is left unchanged.
        ''' </summary>
        Public Sub init_gpi(ByVal EPtype As PackType, Optional ByVal Cyclic As Boolean = False)

            Me.ENABLE = GPIEN.DISABLED
            Me.MODE = GPIMODE.PTT
            Me.TRIGGER = GPITRIG.FALLING_EDGE

            Me.exPack.init_pack(EPtype, Cyclic, False, False, Nothing)

        End Sub

        Public Function get_description(idTxt As String, plantId As Integer) As String

            Dim stb As New System.Text.StringBuilder

            stb.AppendLine()

            Dim str_GPISTART As String = ""
            Dim str_GPITRIG As String = ""

            ' As the input editor names them: MODE PTT is LEVEL and ON_OFF (= PULSE) is IMPULSE;
            ' TRIGGER FALLING_EDGE is OPENING and RISING_EDGE is CLOSURE.
            If MODE = GPIMODE.PTT Then
                str_GPITRIG = "Level"
            Else
                str_GPITRIG = "Pulse"
            End If

            If TRIGGER = GPITRIG.FALLING_EDGE Then
                str_GPISTART = "contact opening"
            Else
                str_GPISTART = "Contact closing"
            End If

            stb.AppendLine($"Contact input {idTxt}: Enabled")
            stb.AppendLine($"Start status: {str_GPISTART}")
            stb.AppendLine($"Start condition: {str_GPITRIG}")

            stb.AppendLine(Me.exPack.get_description(plantId))

            Return stb.ToString

        End Function

        Public Sub loadXML(myGPINODE As Xml.XmlNode)

            ' Starting from these defaults means a disabled node yields PTT, falling edge and a
            ' non-cyclic sound packet.
            Me.init_gpi(PackType.SOUND_PACKET, False)

            ' Only the exact enum member name enables the input; any other text, including a
            ' different letter case, leaves it disabled.
            If myGPINODE("GPIEN").InnerText = GPIEN.ENABLED.ToString Then
                Me.ENABLE = GPIEN.ENABLED
            End If

            ' These elements are read only when the input is enabled, which mirrors reportXML
            ' writing them only in that case.
            If Me.ENABLE = GPIEN.ENABLED Then

                If myGPINODE("GPIMODE").InnerText = GPIMODE.ON_OFF.ToString Then
                    Me.MODE = GPIMODE.ON_OFF
                Else
                    Me.MODE = GPIMODE.PTT
                End If

                If myGPINODE("GPITRIG").InnerText = GPITRIG.FALLING_EDGE.ToString Then
                    Me.TRIGGER = GPITRIG.FALLING_EDGE
                Else
                    Me.TRIGGER = GPITRIG.RISING_EDGE
                End If

                ' Integer.Parse throws on empty or non-numeric text.
                Me.AUDIOLEN = Integer.Parse(myGPINODE("GPIAUDIOLEN").InnerText)

                Me.exPack.loadXML(myGPINODE("Packet"))
            End If

        End Sub

        Public Sub reportXML(ByRef writer As XmlTextWriter)

            writer.WriteStartElement("GPIEN")
            writer.WriteString(Me.ENABLE.ToString)
            writer.WriteEndElement()

            If Me.ENABLE = GPIEN.ENABLED Then

                writer.WriteStartElement("GPIMODE")
                writer.WriteString(Me.MODE.ToString)
                writer.WriteEndElement()

                writer.WriteStartElement("GPITRIG")
                writer.WriteString(Me.TRIGGER.ToString)
                writer.WriteEndElement()

                ' Written with no content; loadXML does not read it back.
                writer.WriteStartElement("GPIDURATION")
                writer.WriteEndElement()

                writer.WriteStartElement("GPIAUDIOLEN")
                writer.WriteString(Me.AUDIOLEN)
                writer.WriteEndElement()

                writer.WriteStartElement("Packet")
                Me.exPack.reportXML(writer)
                writer.WriteEndElement()

            End If
        End Sub

    End Structure

    Public Structure WaveFormat

        Public bit_sample As Integer
        Public freq_sample As Integer
        Public ch As AudioCH

        ''' <summary>
        ''' A channel count of 1 is MONO, 2 is STEREO, and any other count is CH_ERROR.
        ''' </summary>
        Public Sub set_ch(ByVal valueFromHeader As Short)

            If valueFromHeader = 1 Then
                ch = AudioCH.MONO
            ElseIf valueFromHeader = 2 Then
                ch = AudioCH.STEREO
            Else
                ch = AudioCH.CH_ERROR
            End If

        End Sub

        ''' <summary>
        ''' Only the first 36 bytes are read; a file that does not start with RIFF leaves all three
        ''' fields as they were.
        ''' </summary>
        Public Sub get_wave_params(fS As FileInfo)

            Dim buff(0 To 35) As Byte
            Dim myStream As FileStream = fS.OpenRead
            myStream.Read(buff, 0, 36)
            myStream.Close()

            Dim tmpstr As String = System.Text.Encoding.ASCII.GetString(buff, 0, 4)

            If tmpstr = "RIFF" Then

                ' Offsets follow the canonical little-endian WAV header: channels at 22, sample
                ' rate at 24, bits per sample at 34. For an 8-bit mono 32000 Hz file this reads 8,
                ' 32000 and 1, and 1 becomes MONO.
                Me.bit_sample = BitConverter.ToUInt16(buff, 34)
                Me.freq_sample = BitConverter.ToUInt32(buff, 24)
                Me.set_ch(BitConverter.ToUInt16(buff, 22))

            End If

        End Sub

        ''' <summary>
        ''' SLU_WAVE is 8-bit mono at 32000 Hz and ZAC_WAVE is 8-bit mono at 12000 Hz; any other
        ''' type gives zeros and CH_ERROR.
        ''' </summary>
        Public Sub get_wave_ref(ByVal wtype As WAVETYPE)

            Select Case wtype

                Case WAVETYPE.SLU_WAVE

                    Me.bit_sample = 8
                    Me.freq_sample = 32000
                    Me.ch = AudioCH.MONO

                Case WAVETYPE.ZAC_WAVE

                    Me.bit_sample = 8
                    Me.freq_sample = 12000
                    Me.ch = AudioCH.MONO

                Case Else
                    Me.bit_sample = 0
                    Me.freq_sample = 0
                    Me.ch = AudioCH.CH_ERROR

            End Select
        End Sub

        ''' <summary>
        ''' All three fields must equal the reference, so the 8-bit mono 32000 Hz file above passes
        ''' for SLU_WAVE but fails for ZAC_WAVE because of its rate.
        ''' </summary>
        Public Function validate(ByVal WaveReference As WAVETYPE) As Boolean

            Dim WFtmp As New WaveFormat
            Dim tmp As Boolean = True

            WFtmp.get_wave_ref(WaveReference)

            tmp = tmp And (WFtmp.ch = Me.ch)
            tmp = tmp And (WFtmp.bit_sample = Me.bit_sample)
            tmp = tmp And (WFtmp.freq_sample = Me.freq_sample)

            Return tmp

        End Function

    End Structure

    Public Structure BusItem
        Public key As String
        Public description As String
        Public use_2nd_msg As Boolean
    End Structure

    Public Structure WaveRepoInfo
        Public path As String
        Public id As String
        Public audiolen As Integer
        Public sd As Boolean
    End Structure

    Public Structure audioBUS
        Public en As Boolean
        Public vol As Integer
        Public bass As Integer
        Public treb As Integer
        Public mid As Integer
    End Structure

    Public Structure tCRC
        Public bytes() As Byte
        Public value As ULong
    End Structure

End Class
