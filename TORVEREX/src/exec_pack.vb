Imports System.Xml

Public Module exec_pack
    ''' <summary>
    ''' Holds one audio source slot: a source type and its text info. check requires the info to be
    ''' non-empty for WAVE_FILE slots. Two slots are equal only when both type and info match, and
    ''' the non-short-circuit And always evaluates both comparisons.
    ''' </summary>
    Public Structure audioInfo
        Public type As header.AudioType
        Public info As String
        Public Shared Operator =(ByVal a1 As audioInfo, ByVal a2 As audioInfo) As Boolean
            Return a1.info = a2.info And a1.type = a2.type
        End Operator
        Public Shared Operator <>(ByVal a1 As audioInfo, ByVal a2 As audioInfo) As Boolean
            Return Not (a1 = a2)
        End Operator

        ''' <summary>
        ''' Writes ContentType and then Info as sibling elements into whatever element the caller
        ''' has open; soundPak.reportXML wraps them in a SlotN element. These element names are the
        ''' ones loadXML reads back.
        ''' </summary>
        Sub reportXML(ByRef writer As XmlTextWriter)
            writer.WriteStartElement("ContentType")
            writer.WriteString(save_type)
            writer.WriteEndElement()

            writer.WriteStartElement("Info")
            writer.WriteString(info)
            writer.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Builds the same ContentType and Info pair as reportXML, but as DOM nodes appended to
        ''' nodo, which must belong to doc. It returns nodo so the caller can reassign it in one
        ''' line.
        ''' </summary>
        Function compila_pacchetto(ByRef nodo As XmlNode, ByRef doc As System.Xml.XmlDocument) As XmlNode
            Dim _ciclico As XmlElement = doc.CreateElement("ContentType")
            _ciclico.InnerText = save_type()
            nodo.AppendChild(_ciclico)

            Dim _content As XmlElement = doc.CreateElement("Info")
            _content.InnerText = info
            nodo.AppendChild(_content)
            Return nodo
        End Function

        ''' <summary>
        ''' Resets a slot to an empty NONE source; initSEQ uses this for all three slots.
        ''' </summary>
        Sub initINFOTYPE()
            type = header.AudioType.NONE
            info = ""
        End Sub
        ''' <summary>
        ''' Talk-to-all variant: the slot starts as a microphone source with empty info.
        ''' </summary>
        Sub initINFOTYPE_vvf()
            type = header.AudioType.MIC
            info = ""
        End Sub
        ''' <summary>
        ''' Maps the type to the fixed upper-case text stored in XML, the inverse of load_type. MIC
        ''' uses the enum name "MIC", which matches load_type's case. Any type not listed, NONE
        ''' included, is saved as "NONE".
        ''' </summary>
        Function save_type() As String
            Select Case type
                Case header.AudioType.MSG_ZAC_0
                    Return "MSG ZAC 0"
                Case header.AudioType.MSG_ZAC_1
                    Return "MSG ZAC 1"
                Case header.AudioType.CMD_MSG_ZAC_0
                    Return "CMD MSG ZAC 0"
                Case header.AudioType.CMD_MSG_ZAC_1
                    Return "CMD MSG ZAC 1"
                Case header.AudioType.CMD_WAV_FILE
                    Return "CMD AUDIO FILE"
                Case header.AudioType.WAVE_FILE
                    Return "AUDIO FILE"
                Case header.AudioType.WAVE_ETH
                    Return "AUDIO ETHERNET"
                Case header.AudioType.MIC
                    Return NameOf(header.AudioType.MIC)
                Case header.AudioType.ETH
                    Return "ETHERNET"
                Case header.AudioType.MUSIC
                    Return "MUSIC"
                Case Else
                    Return "NONE"
            End Select
        End Function
        ''' <summary>
        ''' Parses the saved text case-insensitively, so "audio file" and "AUDIO FILE" both give
        ''' WAVE_FILE. Unknown text, including "NONE" or an empty string, gives NONE rather than
        ''' failing. myTYPE must not be Nothing, since ToUpper is called on it.
        ''' </summary>
        Function load_type(ByVal myTYPE As String) As header.AudioType
            Select Case myTYPE.ToUpper
                Case "AUDIO FILE"
                    Return header.AudioType.WAVE_FILE
                Case "AUDIO ETHERNET"
                    Return header.AudioType.WAVE_ETH
                Case "MIC"
                    Return header.AudioType.MIC
                Case "MUSIC"
                    Return header.AudioType.MUSIC
                Case "ETHERNET"
                    Return header.AudioType.ETH
                Case "MSG ZAC 0"
                    Return header.AudioType.MSG_ZAC_0
                Case "MSG ZAC 1"
                    Return header.AudioType.MSG_ZAC_1
                Case "CMD MSG ZAC 0"
                    Return header.AudioType.CMD_MSG_ZAC_0
                Case "CMD MSG ZAC 1"
                    Return header.AudioType.CMD_MSG_ZAC_1
                Case "CMD AUDIO FILE"
                    Return header.AudioType.CMD_WAV_FILE
                Case Else
                    Return header.AudioType.NONE
            End Select
        End Function
        ''' <summary>
        ''' Builds a slot straight from a SlotN node. The node must have Info and ContentType
        ''' children, otherwise Item returns Nothing and reading InnerText throws.
        ''' </summary>
        Sub New(ByVal myAUDIOINFO As XmlNode)
            loadXML(myAUDIOINFO)
        End Sub
        Sub loadXML(ByVal myAUDIOINFO As XmlNode)
            ' Children are looked up by element name, so the order of Info and ContentType inside
            ' the slot node does not matter.
            info = myAUDIOINFO.Item("Info").InnerText
            type = load_type(myAUDIOINFO.Item("ContentType").InnerText)
        End Sub
    End Structure
    ''' <summary>
    ''' Sound command payload: three source slots played in order, volume and tone levels, a play
    ''' mode and MIU output routing. seq must hold at least three elements before equality,
    ''' reportXML, write_key_payload or get_description use it; initSEQ, initSEQ_vvf and loadXML
    ''' allocate it.
    ''' </summary>
    Public Structure soundPak
        Public seq() As audioInfo
        Public Volume As Integer 'range da -- a ++
        Public mid As Integer 'range da -- a ++
        Public treb As Integer 'range da -- a ++
        Public bass As Integer 'range da -- a ++
        Public playmode As Integer  '0 ciclico 1 stop dopo la sequenza 
        ''' <summary>
        ''' Compared in execPack.get_description against the address derived from each MIU's bus
        ''' string.
        ''' </summary>
        Public miu_addr As Byte
        ''' <summary>
        ''' Bit mask of MIU outputs: bit 0 is output 1 through bit 3, which is output 4. Higher bits
        ''' are not listed in descriptions.
        ''' </summary>
        Public miu_mask As Byte
        ''' <summary>
        ''' Reverse of convert_audio_names_type: turns a display name back into a type by comparing
        ''' it with the strings GetMess returns for fixed indices. CMD variants are the base name
        ''' with a "CMD-" prefix, so "CMD-" &amp; GetMess(178) gives CMD_WAV_FILE while GetMess(178)
        ''' alone gives WAVE_FILE. Matching is exact and case-sensitive, the first matching case
        ''' wins, and any other text gives NONE.
        ''' </summary>
        Function convert_audio_type_names(ByVal text_name As String) As header.AudioType
            Select Case text_name
                Case GetMess(176)
                    Return header.AudioType.MIC
                Case GetMess(169)
                    Return header.AudioType.MSG_ZAC_0
                Case GetMess(170)
                    Return header.AudioType.MSG_ZAC_1
                Case "CMD-" & GetMess(169)
                    Return header.AudioType.CMD_MSG_ZAC_0
                Case "CMD-" & GetMess(170)
                    Return header.AudioType.CMD_MSG_ZAC_1
                Case "CMD-" & GetMess(178)
                    Return header.AudioType.CMD_WAV_FILE
                Case GetMess(177)
                    Return header.AudioType.ETH
                Case GetMess(43)
                    Return header.AudioType.MUSIC
                Case GetMess(178)
                    Return header.AudioType.WAVE_FILE
                Case GetMess(416)
                    Return header.AudioType.WAVE_ETH
                Case Else
                    Return header.AudioType.NONE
            End Select
        End Function
        ''' <summary>
        ''' Produces the display name for a type, as used by get_description. NONE and unlisted
        ''' types give GetMess(211), which has no case of its own in convert_audio_type_names.
        ''' </summary>
        Function convert_audio_names_type(ByVal audio As header.AudioType) As String
            Select Case audio
                Case header.AudioType.MIC
                    Return GetMess(176)
                Case header.AudioType.MSG_ZAC_0 ' "MSG ZAC 0"
                    Return GetMess(169)
                Case header.AudioType.MSG_ZAC_1 ' "MSG ZAC 1"
                    Return GetMess(170)
                Case header.AudioType.CMD_MSG_ZAC_0 ' "CMD MSG ZAC 0"
                    Return "CMD-" & GetMess(169)
                Case header.AudioType.CMD_MSG_ZAC_1 ' "CMD MSG ZAC 1"
                    Return "CMD-" & GetMess(170)
                Case header.AudioType.CMD_WAV_FILE ' "CMD AUDIO FILE"
                    Return "CMD-" & GetMess(178)
                Case header.AudioType.ETH
                    Return GetMess(177)
                Case header.AudioType.MUSIC
                    Return GetMess(43)
                Case header.AudioType.WAVE_FILE  'AUDIO FILE
                    Return GetMess(178)
                Case header.AudioType.WAVE_ETH  'AUDIO ETHERNET
                    Return GetMess(416)
                Case Else
                    Return GetMess(211)
            End Select
        End Function
        ''' <summary>
        ''' Compares volume, tone, play mode and the three slots. miu_addr and miu_mask are not
        ''' compared, so two packets that differ only in routing are equal.
        ''' </summary>
        Shared Operator =(ByVal sp1 As soundPak, ByVal sp2 As soundPak) As Boolean
            Dim Ret_val As Boolean = True
            Ret_val = Ret_val And (sp1.Volume = sp2.Volume)
            Ret_val = Ret_val And (sp1.mid = sp2.mid)
            Ret_val = Ret_val And (sp1.treb = sp2.treb)
            Ret_val = Ret_val And (sp1.bass = sp2.bass)
            Ret_val = Ret_val And (sp1.playmode = sp2.playmode)
            ' Indexes 0 to 2 are fixed. A seq that is Nothing or has fewer than three elements
            ' throws here.
            For i As Integer = 0 To 2
                Ret_val = Ret_val And (sp1.seq(i) = sp2.seq(i))
            Next
            Return Ret_val
        End Operator

        Shared Operator <>(ByVal sp1 As soundPak, ByVal sp2 As soundPak) As Boolean
            Return Not (sp1 = sp2)
        End Operator

        ''' <summary>
        ''' Allocates exactly three slots, all NONE (ReDim seq(2) gives indices 0 to 2). It sets
        ''' volume -3 and playmode 1, stop after the sequence. Tone values and routing are left as
        ''' they were; on a new structure they are 0.
        ''' </summary>
        Sub initSEQ()
            ' ReDim without Preserve discards any existing slots.
            ReDim seq(2)
            seq(0).initINFOTYPE()
            seq(1).initINFOTYPE()
            seq(2).initINFOTYPE()
            Volume = -3
            playmode = 1
        End Sub
        ''' <summary>
        ''' Same defaults as initSEQ except that slot 0 starts as MIC; init_pack_talktoall uses it.
        ''' </summary>
        Sub initSEQ_vvf()
            ReDim seq(2)
            seq(0).initINFOTYPE_vvf()
            seq(1).initINFOTYPE()
            seq(2).initINFOTYPE()
            Volume = -3
            playmode = 1
        End Sub

        ''' <summary>
        ''' Writes one AudioPacket element with Slot0 to Slot2 first, then the levels, play mode and
        ''' routing. loadXML reads the slots by position, so they must stay the first three
        ''' children.
        ''' </summary>
        Sub reportXML(ByRef writer As XmlTextWriter)
            writer.WriteStartElement("AudioPacket")
            For i As Integer = 0 To 2
                writer.WriteStartElement("Slot" & i.ToString)
                seq(i).reportXML(writer)
                writer.WriteEndElement()
            Next
            writer.WriteStartElement("Volume")
            writer.WriteString(Volume.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("Bass")
            writer.WriteString(bass.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("Mid")
            writer.WriteString(mid.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("Treble")
            writer.WriteString(treb.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("Playmode")
            writer.WriteString(playmode.ToString)
            writer.WriteEndElement()

            ' Routing is written as plain byte text, for example 37. loadXML treats these two
            ' elements as optional.
            writer.WriteStartElement("MiuAddress")
            writer.WriteString(miu_addr.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("MiuMask")
            writer.WriteString(miu_mask.ToString)
            writer.WriteEndElement()
            ' Closes AudioPacket; execPack.reportXML opens and closes the enclosing Payload
            ' element.
            writer.WriteEndElement()
        End Sub
        ''' <summary>
        ''' DOM counterpart of reportXML: wraps AudioPacket in a new Payload element and appends it
        ''' to nodo. MiuAddress and MiuMask are written after Playmode, as in reportXML.
        ''' </summary>
        Function write_key_payload(ByRef nodo As XmlNode, ByRef doc As System.Xml.XmlDocument) As XmlNode
            Dim Payload As XmlElement = doc.CreateElement("Payload")

            Dim PACK As XmlElement = doc.CreateElement("AudioPacket")

            Dim slot_0 As XmlElement = doc.CreateElement("Slot0")
            slot_0 = seq(0).compila_pacchetto(slot_0, doc)

            Dim slot_1 As XmlElement = doc.CreateElement("Slot1")
            slot_1 = seq(1).compila_pacchetto(slot_1, doc)

            Dim slot_2 As XmlElement = doc.CreateElement("Slot2")
            slot_2 = seq(2).compila_pacchetto(slot_2, doc)

            Dim vol As XmlElement = doc.CreateElement("Volume")
            vol.InnerText = Me.Volume.ToString

            Dim bass As XmlElement = doc.CreateElement("Bass")
            bass.InnerText = Me.bass.ToString

            Dim mid As XmlElement = doc.CreateElement("Mid")
            mid.InnerText = Me.mid.ToString

            Dim treb As XmlElement = doc.CreateElement("Treble")
            treb.InnerText = Me.treb.ToString

            Dim playmode As XmlElement = doc.CreateElement("Playmode")
            playmode.InnerText = Me.playmode.ToString

            Dim miuAddress As XmlElement = doc.CreateElement("MiuAddress")
            miuAddress.InnerText = Me.miu_addr.ToString

            Dim miuMask As XmlElement = doc.CreateElement("MiuMask")
            miuMask.InnerText = Me.miu_mask.ToString

            ' Append order mirrors reportXML: the slots come first because loadXML takes them by
            ' child index.
            PACK.AppendChild(slot_0)
            PACK.AppendChild(slot_1)
            PACK.AppendChild(slot_2)
            PACK.AppendChild(vol)
            PACK.AppendChild(bass)
            PACK.AppendChild(mid)
            PACK.AppendChild(treb)
            PACK.AppendChild(playmode)
            PACK.AppendChild(miuAddress)
            PACK.AppendChild(miuMask)
            Payload.AppendChild(PACK)
            nodo.AppendChild(Payload)
            Return nodo
        End Function
        ''' <summary>
        ''' Expects the Payload node and steps into its AudioPacket child. It builds a fresh
        ''' three-slot array, so seq need not be allocated beforehand.
        ''' </summary>
        Sub loadXML(ByVal mySNDPACK As XmlNode)
            mySNDPACK = mySNDPACK.Item("AudioPacket")
            Dim myslot(2) As audioInfo
            For i As Integer = 0 To 2
                ' Child i is taken by position, not by name, so Slot0, Slot1 and Slot2 must be the
                ' first three children of AudioPacket. A missing child gives Nothing, and the
                ' constructor then throws.
                Dim AUDIO As XmlNode = mySNDPACK.ChildNodes(i)
                Dim myaudio As New audioInfo(AUDIO)
                myaudio.loadXML(AUDIO)
                myslot(i) = myaudio
            Next
            seq = myslot

            ' Implicit string-to-Integer conversion: "-3" becomes -3, while non-numeric or empty
            ' text throws InvalidCastException.
            bass = mySNDPACK.Item("Bass").InnerText
            Volume = mySNDPACK.Item("Volume").InnerText
            mid = mySNDPACK.Item("Mid").InnerText
            treb = mySNDPACK.Item("Treble").InnerText
            playmode = mySNDPACK.Item("Playmode").InnerText

            ' The routing elements may be absent and then default to 0, the same value init_pack
            ' sets. Text above 255 does not fit a Byte and throws.
            If Not mySNDPACK.Item("MiuAddress") Is Nothing Then
                miu_addr = mySNDPACK.Item("MiuAddress").InnerText
            Else
                miu_addr = 0
            End If
            If Not mySNDPACK.Item("MiuMask") Is Nothing Then
                miu_mask = mySNDPACK.Item("MiuMask").InnerText
            Else
                miu_mask = 0
            End If
        End Sub
    End Structure
    ''' <summary>
    ''' Command packet: metadata (name, priority, execution mode, alarm and Ethernet flags,
    ''' destination) plus a typed payload. For SOUND_PACKET the payload is a boxed soundPak, and
    ''' init_pack or loadXML must run before check or get_description. soundPak is a structure, so
    ''' casting payload out gives a copy; changes must be assigned back to payload, as init_pack and
    ''' loadXML do.
    ''' </summary>
    Public Structure execPack
        Public priority As Integer
        Public type As header.PackType
        ''' <summary>
        ''' Holds a boxed soundPak for SOUND_PACKET and is Nothing until init_pack or loadXML sets
        ''' it.
        ''' </summary>
        Public payload As Object
        ''' <summary>
        ''' Either the literal "ALL", "talktoall", or a key resolved by get_destination_name; check
        ''' rejects an empty value.
        ''' </summary>
        Public destination As String
        Public ex_mode As String
        Public name As String
        Public isALARM As Boolean
        Public isValid As Boolean
        Public destinationOid As String
        Public isEthernet As Boolean
        Sub updateKey(ByVal _destination As String)
            destination = _destination
        End Sub
        ''' <summary>
        ''' Builds multi-line text: the destination, the slot names in order, then one line per MIU
        ''' whose derived address equals the payload's miu_addr. Returns a single space when there
        ''' is no payload.
        ''' </summary>
        Function get_description(ByVal plantId As Integer) As String
            If payload Is Nothing Then
                Return " "
            Else
                Dim myPack As soundPak = CType(payload, soundPak)
                Dim Stext As New Text.StringBuilder
                ' "ALL" is written as is; any other key goes through get_destination_name with the
                ' plant id.
                If destination = "ALL" Then
                    Stext.AppendLine(String.Format("{1}: {0}", "ALL", "Destination", vbTab))
                Else
                    Stext.AppendLine(String.Format("{1}: {0}", get_destination_name(destination, plantId), "Destination", vbTab))
                End If
                ' Slot 0 is always listed, even when NONE. Slot 1 is listed only when it is not
                ' NONE, and slot 2 only when slot 1 was listed, so a NONE in slot 1 hides slot 2.
                Stext.AppendLine(String.Format("    {0}", myPack.convert_audio_names_type(myPack.seq(0).type), vbTab))
                If Not myPack.seq(1).type.Equals(header.AudioType.NONE) Then
                    Stext.AppendLine(String.Format("    {0}", myPack.convert_audio_names_type(myPack.seq(1).type), vbTab))
                    If Not myPack.seq(2).type.Equals(header.AudioType.NONE) Then
                        Stext.AppendLine(String.Format("    {0}", myPack.convert_audio_names_type(myPack.seq(2).type), vbTab))
                    End If
                End If
                'lista miu
                Dim miuLista As List(Of MiuModule.MiuBus) = ProjMan.get_all_mius(plantId)
                For Each mius In miuLista
                    ' Derives the address from a colon-separated bus string with at least three
                    ' fields: field 2 plus 16 times field 1. For example, a bus "x:2:5" gives 5 +
                    ' 2*16 = 37. Non-numeric fields throw.
                    Dim miu_addr As Integer = CInt(mius.bus.Split(":"c)(2)) + (CInt(mius.bus.Split(":"c)(1)) * 16)
                    If miu_addr = myPack.miu_addr Then
                        Dim miu_out As String = ""
                        For i As Integer = 0 To 3
                            ' Bits 0 to 3 map to outputs 1 to 4, so a mask of 5 (binary 0101)
                            ' gives "1 3 ". The Byte And Integer result is nonzero for a set bit,
                            ' which converts to True.
                            If myPack.miu_mask And (1 << i) Then
                                miu_out &= CStr(i + 1) & " "
                            End If
                        Next
                        ' Several MIUs with the same derived address each get a line; if none
                        ' match, no MIU line appears.
                        Stext.AppendLine(String.Format("MIU: {0} OUT : {1}", mius.name, miu_out, vbTab))
                    End If
                Next

                Return Stext.ToString
            End If
        End Function
        ''' <summary>
        ''' Sets isValid false when slot 0 is NONE, when any WAVE_FILE slot has empty info, or when
        ''' destination is empty. Only WAVE_FILE needs info; CMD_WAV_FILE and the other types pass
        ''' with empty info. payload must hold a soundPak with an allocated seq.
        ''' </summary>
        Sub check()
            isValid = True
            ' Unboxes a copy; payload itself is not changed here.
            Dim myPack As soundPak = payload
            If myPack.seq(0).type = header.AudioType.NONE Then
                isValid = False
            End If
            For Each ss In myPack.seq
                If ss.type = header.AudioType.WAVE_FILE And String.IsNullOrEmpty(ss.info) Then
                    isValid = False
                End If
            Next
            If String.IsNullOrEmpty(destination) Then
                isValid = False
            End If
        End Sub
        ''' <summary>
        ''' Always clears destination and sets type, isALARM, and isEthernet to false. Only
        ''' SOUND_PACKET also builds the payload and sets name and priority; other types leave those
        ''' as they were. A new sound packet fails check until a destination and slot 0 are set.
        ''' </summary>
        Sub init_pack(ByVal t As header.PackType, Optional ByVal Cyclic As Boolean = False, Optional ByVal isAlarmEnabled As Boolean = False, Optional ByVal isKeyboard As Boolean = False, Optional ByVal keyName As String = Nothing)
            destination = ""
            type = t
            isALARM = isAlarmEnabled
            isEthernet = False
            If t = header.PackType.SOUND_PACKET Then
                payload = New soundPak
                Dim mysndpack As New soundPak
                mysndpack.initSEQ()
                ' Cyclic maps to playmode 0 (repeat); otherwise playmode is 1. This overrides the
                ' 1 already set by initSEQ.
                If Cyclic Then
                    mysndpack.playmode = 0
                Else
                    mysndpack.playmode = 1
                End If
                mysndpack.miu_addr = 0
                mysndpack.miu_mask = 0
                payload = mysndpack
                ' keyName is used only when isKeyboard is true; otherwise the fixed name applies
                ' even if keyName is given.
                If isKeyboard Then
                    name = keyName
                Else
                    name = "SOUND_PACK"
                End If
                priority = header.PRIORITY_DEFAULT
            End If
        End Sub
        ''' <summary>
        ''' Preset for talk-to-all: destination "talktoall", push-to-talk mode, slot 0 MIC, stop
        ''' after the sequence. Routing fields stay 0 from the new structure, and isEthernet is not
        ''' touched.
        ''' </summary>
        Sub init_pack_talktoall()
            destination = "talktoall"
            type = header.PackType.SOUND_PACKET
            isALARM = False
            ex_mode = "PTT"
            payload = New soundPak
            Dim mysndpack As New soundPak
            mysndpack.initSEQ_vvf()
            mysndpack.playmode = 1
            payload = mysndpack
            name = "TALKTOALL_PACK"

            priority = header.PRIORITY_DEFAULT
        End Sub
        ''' <summary>
        ''' Writes the metadata elements and then Payload. Payload is always written, and left empty
        ''' when payload is not a soundPak. name must not be Nothing, since ToString is called on
        ''' it.
        ''' </summary>
        Sub reportXML(ByRef writer As XmlTextWriter)
            writer.WriteStartElement("Name")
            writer.WriteString(name.ToString)
            writer.WriteEndElement()

            writer.WriteStartElement("Priority")
            writer.WriteString(priority.ToString)
            writer.WriteEndElement()

            writer.WriteStartElement("Type")
            writer.WriteString(typeTEXT)
            writer.WriteEndElement()

            writer.WriteStartElement("ExecMode")
            writer.WriteString(ex_mode)
            writer.WriteEndElement()

            writer.WriteStartElement("IsAlarm")
            writer.WriteString(isALARM.ToString)
            writer.WriteEndElement()

            writer.WriteStartElement("IsEthernet")
            writer.WriteString(isEthernet.ToString)
            writer.WriteEndElement()

            writer.WriteStartElement("Destination")
            writer.WriteString(destination)
            writer.WriteEndElement()

            writer.WriteStartElement("Payload")
            If TypeOf payload Is soundPak Then
                Dim packk As soundPak = DirectCast(payload, soundPak)
                packk.reportXML(writer)
            End If
            writer.WriteEndElement()
        End Sub
        ''' <summary>
        ''' DOM counterpart of reportXML, appending directly under nodo. write_key_payload adds the
        ''' Payload element only when payload is a soundPak.
        ''' </summary>
        Function write_key_xml(ByRef nodo As XmlNode, ByRef doc As System.Xml.XmlDocument) As XmlNode

            Dim _name As XmlElement = doc.CreateElement("Name")
            _name.InnerText = name.ToString
            nodo.AppendChild(_name)

            Dim _Priority As XmlElement = doc.CreateElement("Priority")
            _Priority.InnerText = priority.ToString
            nodo.AppendChild(_Priority)

            Dim _Type As XmlElement = doc.CreateElement("Type")
            _Type.InnerText = typeTEXT()
            nodo.AppendChild(_Type)

            Dim _Exec_mode As XmlElement = doc.CreateElement("ExecMode")
            _Exec_mode.InnerText = ex_mode
            nodo.AppendChild(_Exec_mode)

            Dim _alarm As XmlElement = doc.CreateElement("IsAlarm")
            _alarm.InnerText = isALARM.ToString
            nodo.AppendChild(_alarm)

            Dim _Ethernet As XmlElement = doc.CreateElement("IsEthernet")
            _Ethernet.InnerText = isEthernet.ToString
            nodo.AppendChild(_Ethernet)

            Dim _Destination As XmlElement = doc.CreateElement("Destination")
            _Destination.InnerText = destination
            nodo.AppendChild(_Destination)

            If TypeOf payload Is soundPak Then
                Dim packk As soundPak = DirectCast(payload, soundPak)
                nodo = packk.write_key_payload(nodo, doc)
            End If
            Return nodo
        End Function

        Sub loadXML(ByVal myPackNODE As XmlNode)
            If Not myPackNODE Is Nothing Then
                destination = myPackNODE.Item("Destination").InnerText
                name = myPackNODE.Item("Name").InnerText
                ex_mode = myPackNODE.Item("ExecMode").InnerText
                ' Only the exact text "True", as written by Boolean.ToString, sets the flag;
                ' "true" or "1" give False.
                isALARM = myPackNODE.Item("IsAlarm").InnerText = "True"
                ' IsEthernet is optional; when it is absent the current isEthernet value is kept
                ' rather than reset.
                Dim isEth As System.Xml.XmlNode = myPackNODE.SelectSingleNode("IsEthernet")
                If Not isEth Is Nothing Then
                    ' CBool parses the "True"/"False" text written from isEthernet.ToString.
                    isEthernet = CBool(isEth.InnerText)
                End If
                ' Implicit Integer conversion; non-numeric text throws.
                priority = myPackNODE.Item("Priority").InnerText
                ' Sets type from the text; unknown text gives NONE.
                textTYPE(myPackNODE.Item("Type").InnerText)
                ' Payload may be absent or empty. Only an AudioPacket first child
                ' loads a soundPak; otherwise payload keeps its previous value.
                If Not myPackNODE.Item("Payload") Is Nothing AndAlso myPackNODE.Item("Payload").HasChildNodes AndAlso myPackNODE.Item("Payload").ChildNodes(0).Name = "AudioPacket" Then
                    payload = New soundPak
                    Dim myPack As New soundPak
                    myPack.loadXML(myPackNODE.Item("Payload"))
                    payload = myPack
                End If
            End If
        End Sub
        ''' <summary>
        ''' Only SOUND_PACKET has its own text; anything else is saved as "NONE", which textTYPE
        ''' reads back as NONE.
        ''' </summary>
        Function typeTEXT() As String
            Select Case type
                Case header.PackType.SOUND_PACKET
                    Return "SOUNDPACK"
                Case Else
                    Return "NONE"
            End Select
        End Function
        ''' <summary>
        ''' Case-insensitive inverse of typeTEXT.
        ''' </summary>
        Sub textTYPE(ByVal myTYPE As String)
            Select Case myTYPE.ToUpper
                Case "SOUNDPACK"
                    type = header.PackType.SOUND_PACKET
                Case Else
                    type = header.PackType.NONE
            End Select
        End Sub
    End Structure
End Module
