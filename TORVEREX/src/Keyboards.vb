Imports System.Text
Imports System.Xml

''' <summary>
''' Keeps each keyboard as a fixed list of key slots, with a slot layout that depends on the model.
''' A keyboard is built either from a model type, where the constructor calls init_keys to lay out
''' the default slots, or from an XML element. In the XML case load_xml reads the fields, and
''' load_keys_xml rebuilds the default slots and then overwrites them in document order. save_xml
''' writes a "K"+uniqueID element holding child elements "K0", "K1" and so on, one per slot, and
''' each slot writes itself through tKey.save_xml. tKey is a structure, so any change to a slot must
''' be made on a copy and stored back with set_key. bus_id holds "bus.address" in memory and
''' "bus_address" in XML.
''' </summary>
Public Module Keyboards
    'KEYBOARD REPRESENTATION
    Public Structure tKey
        Public ENABLE As KEYEN
        Public type As KeyType
        Public exPACK As execPack
        Public DURATION As Integer

        ''' <summary>
        ''' Maps the text of a key's Type element to KeyType by exact, case-sensitive match. Any
        ''' other text gives NONE, and load_xml then treats the key as empty.
        ''' </summary>
        Function conv_to_key_type(type_text As String) As KeyType
            Select Case type_text
                Case "ALARM_KEY"
                    Return KeyType.ALARM_KEY
                Case "ALL_KEY"
                    Return KeyType.ALL_KEY
                Case "MIC_KEY"
                    Return KeyType.MIC_KEY
                Case "MESSAGE_KEY"
                    Return KeyType.MESSAGE_KEY
                Case "MUSIC_KEY"
                    Return KeyType.MUSIC_KEY
                Case "DIALER_KEY"
                    Return KeyType.DIALER_KEY
                Case "ETH_KEY"
                    Return KeyType.ETH_KEY
                Case "CMD_KEY"
                    Return KeyType.CMD_KEY
                Case Else
                    Return KeyType.NONE
            End Select
        End Function

        ''' <summary>
        ''' Inverse of conv_to_key_type. The two must list the same names so that a saved type reads
        ''' back as the same value.
        ''' </summary>
        Function conv_from_key_type(key_type As KeyType) As String
            Select Case key_type
                Case KeyType.ALARM_KEY
                    Return "ALARM_KEY"
                Case KeyType.ALL_KEY
                    Return "ALL_KEY"
                Case KeyType.MIC_KEY
                    Return "MIC_KEY"
                Case KeyType.MESSAGE_KEY
                    Return "MESSAGE_KEY"
                Case KeyType.MUSIC_KEY
                    Return "MUSIC_KEY"
                Case KeyType.DIALER_KEY
                    Return "DIALER_KEY"
                Case KeyType.ETH_KEY
                    Return "ETH_KEY"
                Case KeyType.CMD_KEY
                    Return "CMD_KEY"
                Case Else
                    Return "NONE"
            End Select
        End Function

        ''' <summary>
        ''' Gives a disabled, untyped key with a NONE pack. DURATION is not touched, so a reused key
        ''' keeps its old duration.
        ''' </summary>
        Sub new_key()
            ENABLE = KEYEN.DISABLED
            type = KeyType.NONE
            exPACK.init_pack(PackType.NONE, False, False, True, Nothing)
        End Sub

        ''' <summary>
        ''' Reads one key element of the form written by save_xml. When the type is NONE nothing
        ''' else is read, so ENABLE, DURATION and exPACK keep what the key already held (the
        ''' model's default slot laid out by init_keys, which load_keys_xml starts from).
        ''' </summary>
        Sub load_xml(ByVal myOpKEY As XmlNode)
            type = conv_to_key_type(myOpKEY("Type").InnerText)
            If Not (type.Equals(KeyType.NONE)) Then
                ' KEYDURATION is optional because save_xml leaves it out for empty packs. A
                ' missing or blank value gives 0, and non-numeric text makes Integer.Parse throw.
                If (Not myOpKEY("KEYDURATION") Is Nothing) AndAlso Not (String.IsNullOrWhiteSpace(myOpKEY("KEYDURATION").InnerText)) Then
                    DURATION = Integer.Parse(myOpKEY("KEYDURATION").InnerText)
                Else
                    DURATION = 0
                End If
                ' EXEC_PACK is passed even when the element is absent, since save_xml skips it
                ' when the pack type is NONE.
                exPACK.loadXML(myOpKEY("EXEC_PACK"))

                ' KEYEN is compared with the enum member names that save_xml writes through
                ' NameOf. "ENABLED" gives ENABLED and "DISABLED" gives DISABLED. Any other text,
                ' or a missing element, falls through to ENABLED at the end.
                If Not (myOpKEY("KEYEN") Is Nothing) Then
                    If myOpKEY("KEYEN").InnerText = NameOf(KEYEN.ENABLED) Then
                        ENABLE = KEYEN.ENABLED
                        Exit Sub
                    End If
                End If
                If Not (myOpKEY("KEYEN") Is Nothing) Then
                    If myOpKEY("KEYEN").InnerText = NameOf(KEYEN.DISABLED) Then
                        ENABLE = KEYEN.DISABLED
                        Exit Sub
                    End If
                End If
                ENABLE = KEYEN.ENABLED
            End If
        End Sub

        Sub save_xml(ByRef writer As XmlTextWriter)
            writer.WriteStartElement("Type")
            writer.WriteString(conv_from_key_type(type))
            writer.WriteEndElement()

            writer.WriteStartElement("KEYEN")
            writer.WriteString(If(ENABLE = KEYEN.DISABLED, NameOf(KEYEN.DISABLED), NameOf(KEYEN.ENABLED)))
            writer.WriteEndElement()
            ' Duration and pack are written only when both the key type and the pack type are set,
            ' which is why load_xml treats both as optional.
            If Not ((type = KeyType.NONE) Or (exPACK.type = PackType.NONE)) Then
                writer.WriteStartElement("KEYDURATION")
                writer.WriteString(DURATION)
                writer.WriteEndElement()

                writer.WriteStartElement("EXEC_PACK")
                exPACK.reportXML(writer)
                writer.WriteEndElement()
            End If
        End Sub

        Sub setTOALL()
            type = KeyType.ALL_KEY
        End Sub

        Sub setDEST(newD As String)
            exPACK.destination = newD
        End Sub

        Sub emptyKEY(packType As PackType)
            ENABLE = KEYEN.DISABLED
            type = KeyType.NONE
            exPACK.init_pack(packType, False, False, True, Nothing)
        End Sub

        ''' <summary>
        ''' Empties a slot in place. A dialer slot keeps its DIALER_KEY type and gets a fresh
        ''' SOUND_PACKET pack instead, so the fixed dialer slots laid out by init_keys survive
        ''' deletion.
        ''' </summary>
        Sub DeleteKey()
            If get_key_type() <> KeyType.DIALER_KEY Then
                setTYPE(KeyType.NONE)
                exPACK.destination = ""
                exPACK.name = ""
                exPACK.payload = Nothing
                exPACK.priority = 5
                exPACK.type = PackType.NONE
            Else
                ' emptyKEY sets the type to NONE and disables the key, so the type has to be set
                ' back to DIALER_KEY afterwards.
                emptyKEY(PackType.SOUND_PACKET)
                setTYPE(KeyType.DIALER_KEY)
            End If
        End Sub

        ''' <summary>
        ''' Unlike DeleteKey, this always builds a new SOUND_PACKET pack labelled keyName and leaves
        ''' ENABLE unchanged. For KBVVF and KBVVFP keyboards it passes True in the third init_pack
        ''' position, the one set_keysExPACK fills with isAlarmEnabled.
        ''' </summary>
        Sub DeleteKey_AfterUncheck(keyboardType As header.KbdType, keyName As String)
            If type <> KeyType.DIALER_KEY Then
                setTYPE(KeyType.NONE)
            End If
            If (keyboardType = header.KbdType.KBVVF OrElse keyboardType = header.KbdType.KBVVFP) Then
                exPACK.init_pack(PackType.SOUND_PACKET, False, True, True, keyName)
            Else
                exPACK.init_pack(PackType.SOUND_PACKET, False, False, True, keyName)
            End If
            DURATION = 0
        End Sub

        Sub setEXPACK(newEP As execPack)
            exPACK = newEP
        End Sub

        Sub setTYPE(newNN As KeyType)
            type = newNN
        End Sub

        Function get_key_type() As KeyType
            Return type
        End Function

        Sub setKEYEN(newK As KEYEN)
            ENABLE = newK
        End Sub

        Function getKEYEN() As KEYEN
            Return ENABLE
        End Function
    End Structure

    'KEYBOARD

    Public Structure Keyboard
        ''' <summary>
        ''' Slots in hardware order. Slot i is shown as "Key i+1" and saved as "K"+i. The number of
        ''' slots and the special slots are fixed per model by init_keys.
        ''' </summary>
        Public keys As List(Of tKey)
        Private ID As String

        ''' <summary>
        ''' Holds "bus.address". get_bus, get_id, set_bus and set_id split it on the dot and index
        ''' parts 0 and 1, so it must always contain a dot; the type constructor starts it at "0.0".
        ''' </summary>
        Private bus_id As String
        Public name As String
        Public type As KbdType
        Public checkMIC As Boolean
        Public allChime As Boolean
        Public allChimeName As String
        Public xPOS As Integer
        Public yPOS As Integer
        ''' <summary>
        ''' Becomes the XML element name "K"+uniqueID, and load_xml reads it back from that name.
        ''' </summary>
        Public uniqueID As Long

        Public checkMusic As Boolean

        Public Oid As String
        Public Notes As String

        ''' <summary>
        ''' True as soon as any slot has a pack type other than NONE; an empty list gives False.
        ''' keys must already have been created by init_keys or set_keys.
        ''' </summary>
        Function AtLeastOneKeysIsValid() As Boolean
            For i = 0 To keys.Count - 1
                Dim payload As soundPak = keys(i).exPACK.payload
                If Not keys(i).exPACK.type = PackType.NONE Then
                    Return True
                End If
            Next
            Return False
        End Function


        ''' <summary>
        ''' Averages volume, bass, mid and treble over the slots that have a pack. Empty slots add
        ''' -3 to the volume sum at most once, tracked by union, but never count in the divisor.
        ''' Example: a KBD1-type sum of packed volumes 10 and 20 plus one empty slot gives 27/2 =
        ''' 13.5. Assigning that to an Integer rounds halves to even, giving 14.
        ''' </summary>
        Sub GetEqualizerMeanValues(ByRef vol As Integer, ByRef bass As Integer, ByRef mid As Integer, ByRef treb As Integer)
            Dim mean_entire_index = 0
            Dim union = False
            mean_entire_index = 0
            vol = 0
            bass = 0
            mid = 0
            treb = 0
            For i = 0 To keys.Count - 1
                Dim payload As soundPak = keys(i).exPACK.payload
                If Not keys(i).exPACK.type = PackType.NONE Then
                    vol = vol + payload.Volume
                    bass = bass + payload.bass
                    mid = mid + payload.mid
                    treb = treb + payload.treb
                    mean_entire_index += 1
                Else
                    ' An empty slot whose payload volume is already -3 adds it once, for any
                    ' model. For models other than the five listed, an empty slot adds -3 once
                    ' whatever its payload holds.
                    If payload.Volume = -3 AndAlso union = False Then
                        vol = vol + payload.Volume
                        union = True
                    Else
                        If union = False AndAlso type <> KbdType.KBDD _
                            AndAlso type <> KbdType.KBD6 _
                            AndAlso type <> KbdType.BM1V2 _
                            AndAlso type <> KbdType.BMD2 _
                            AndAlso type <> KbdType.BM7V2 Then
                            vol += -3
                            union = True
                        End If
                    End If
                End If
            Next
            ' Skips the division when no slot has a pack. vol then returns the raw sum (-3 or 0),
            ' and the other three values return 0.
            If Not (mean_entire_index = 0) Then
                vol = vol / mean_entire_index
                bass = bass / mean_entire_index
                mid = mid / mean_entire_index
                treb = treb / mean_entire_index
            End If
        End Sub

        ''' <summary>
        ''' Writes the same four values into the payload of every slot that has a pack and leaves
        ''' empty slots untouched. Because tKey is a structure, keys(i) yields a copy, so the
        ''' changed copy has to be stored back through set_key.
        ''' </summary>
        Sub UpdateEqualizerValues(vol As Integer, bass As Integer, mid As Integer, treb As Integer)
            If Not (keys Is Nothing) Then
                For i = 0 To keys.Count - 1
                    If Not (keys(i).exPACK.type = PackType.NONE) Then
                        Dim payload As soundPak = keys(i).exPACK.payload
                        payload.Volume = vol
                        payload.bass = bass
                        payload.mid = mid
                        payload.treb = treb
                        Dim newKEY As tKey = keys.Item(i)
                        newKEY.exPACK.payload = payload
                        set_key(i, newKEY)
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Lists only the slots whose key type is not NONE, numbered by their position. With keys
        ''' in slots 0 and 2, the text shows "Key 1" and "Key 3". At the end every line break,
        ''' including those inside each pack's description, becomes "&lt;BR&gt;", so the result is a
        ''' single line.
        ''' </summary>
        Function get_description(plantId As Integer) As String
            Dim builder As New StringBuilder
            builder.AppendLine($"{"Name"}: {name}")
            builder.AppendLine($"{"Bus"}: {get_bus()}")
            builder.AppendLine($"{"Indirizzo"}: {get_id()}")
            If Me.checkMIC Then
                builder.AppendLine($"{"Capsule control"}: {"Enabled"}")
            Else
                builder.AppendLine($"{"Capsule control"}: {"Disabled"}")
            End If
            builder.AppendLine()
            For i = 0 To keys.Count - 1
                Dim tmpKEY = keys(i)
                If Not (tmpKEY.type.Equals(KeyType.NONE)) Then
                    builder.AppendLine($"{"Key"} {i + 1}")
                    builder.AppendLine(tmpKEY.exPACK.get_description(plantId))
                End If
            Next
            builder.Replace(Environment.NewLine, "<BR>")
            Return builder.ToString
        End Function

        ''' <summary>
        ''' Maps the Type element text of a keyboard to KbdType. It must list the same names as
        ''' convert_from_type so that saved files read back.
        ''' </summary>
        Function convert_to_type(ByVal type_text As String) As KbdType
            Select Case type_text
                Case "KBDD"
                    Return KbdType.KBDD
                Case "KBD1"
                    Return KbdType.KBD1
                Case "KBD6"
                    Return KbdType.KBD6
                Case "KBVVF"
                    Return KbdType.KBVVF
                Case "KBVVFP"
                    Return KbdType.KBVVFP
                Case "KBISP1000"
                    Return KbdType.KBISP1000
                Case "KBATI1000"
                    Return KbdType.KBATI1000
                Case "BM1V2"
                    Return KbdType.BM1V2
                Case "BMD2"
                    Return KbdType.BMD2
                Case "BM7V2"
                    Return KbdType.BM7V2
                Case Else
                    Return "ERR"
            End Select
        End Function

        Function convert_from_type(ByVal kbd_type As KbdType) As String
            Select Case kbd_type
                Case KbdType.KBDD
                    Return "KBDD"
                Case KbdType.KBD1
                    Return "KBD1"
                Case KbdType.KBD6
                    Return "KBD6"
                Case KbdType.KBVVF
                    Return "KBVVF"
                Case KbdType.KBVVFP
                    Return "KBVVFP"
                Case KbdType.KBISP1000
                    Return "KBISP1000"
                Case KbdType.KBATI1000
                    Return "KBATI1000"
                Case KbdType.BM1V2
                    Return "BM1V2"
                Case KbdType.BMD2
                    Return "BMD2"
                Case KbdType.BM7V2
                    Return "BM7V2"
                Case Else
                    Return "ERR"
            End Select
        End Function

        Sub set_hwid(ByVal _hwid As String)
            ID = _hwid
        End Sub

        Sub set_name(ByVal _name As String)
            name = _name
        End Sub

        Function get_name() As String
            Return name
        End Function

        Function get_busid() As String
            Return bus_id
        End Function

        Function set_busid(bus As String)
            bus_id = bus
        End Function

        ''' <summary>
        ''' Copies the entries of _keys into this keyboard's own list, reusing that list when it
        ''' exists. Later additions to or removals from _keys do not affect it.
        ''' </summary>
        Sub set_keys(ByVal _keys As List(Of tKey))
            If keys Is Nothing Then
                keys = New List(Of tKey)
            Else
                keys.Clear()
            End If
            For i = 0 To _keys.Count - 1
                Dim key As tKey = _keys.Item(i)
                keys.Add(key)
            Next
        End Sub

        Function get_keys() As List(Of tKey)
            Return keys
        End Function

        Sub set_type(ByVal _type As KbdType)
            type = _type
        End Sub

        Function get_type() As KbdType
            Return type
        End Function

        Sub set_checkMusic(ByVal _chmusic As Boolean)
            checkMusic = _chmusic
        End Sub

        Function get_checkMusic() As Boolean
            Return checkMusic
        End Function

        Sub set_checkMic(ByVal _chmic As Boolean)
            checkMIC = _chmic
        End Sub

        Function get_checkMic() As Boolean
            Return checkMIC
        End Function

        Sub set_id(ByVal _id As String)
            ' Replaces only the address and keeps the bus. For example, bus_id "2.5" with
            ' set_id("7") becomes "2.7". bus_id must already be set.
            Dim bus = bus_id.Split(".")(0)
            Dim address = _id
            bus_id = bus & "." & address
        End Sub

        Sub set_Note(note As String)
            Me.Notes = note
        End Sub

        ''' <summary>
        ''' Replaces only the bus. For example, "2.5" with set_bus("3") becomes "3.5". bus_id needs
        ''' a dot, or the index 1 lookup throws, and any text after a second dot is dropped.
        ''' </summary>
        Sub set_bus(ByVal _bus As String)
            Dim bus = _bus
            Dim address = bus_id.Split(".")(1)
            bus_id = bus & "." & address
        End Sub

        Function get_bus() As String
            Return bus_id.Split(".")(0)
        End Function

        Function get_note() As String
            Return Me.Notes
        End Function

        Function get_id() As String
            Return bus_id.Split(".")(1)
        End Function

        ''' <summary>
        ''' Re-initialises the pack in every slot with type t and labels each one "Key
        ''' &lt;busId&gt;.&lt;n&gt;", with n starting at 1. For example, busId "2.5" gives "Key
        ''' 2.5.1" for slot 0. Each changed copy is stored back through set_key.
        ''' </summary>
        Sub set_keysExPACK(ByVal t As PackType, busId As String, Optional cyclic As Boolean = False, Optional isAlarmEnabled As Boolean = False)
            Dim innerBusId As String
            Dim tmpKEY As tKey
            For i = 0 To keys.Count - 1
                innerBusId = "Key " & busId & "." & (i + 1).ToString
                tmpKEY = keys(i)
                tmpKEY.exPACK.init_pack(t, cyclic, isAlarmEnabled, True, innerBusId)
                set_key(i, tmpKEY)
            Next
        End Sub


        ''' <summary>
        ''' Replaces a slot by removing it and inserting at the same index, so the order and the
        ''' count stay the same. key_id must be between 0 and Count-1, or RemoveAt throws.
        ''' </summary>
        Sub set_key(key_id As Integer, ByVal key As tKey)
            keys.RemoveAt(key_id)
            keys.Insert(key_id, key)
        End Sub

        ''' <summary>
        ''' Expects at least two elements: x first, then y.
        ''' </summary>
        Sub set_position(ByVal kbdpos() As Integer)
            xPOS = kbdpos(0)
            yPOS = kbdpos(1)
        End Sub

        ''' <summary>
        ''' load_xml reads Type again and sets it before init_keys uses it to lay out the slots.
        ''' </summary>
        Sub New(ByVal kXml As XmlElement)
            type = convert_to_type(kXml("Type").InnerText)
            load_xml(kXml)
        End Sub

        Sub New(kTYPE As KbdType)
            ' Takes the first four bytes of the current tick count, so the ID can be negative.
            ' save_xml and load_xml carry the sign through the "K" element name.
            uniqueID = BitConverter.ToInt32(BitConverter.GetBytes(Now.Ticks), 0)
            bus_id = "0.0" 'empty bus
            type = kTYPE
            ' name is the model label passed through Localize. A type not listed here leaves name
            ' as Nothing.
            Select Case kTYPE
                Case KbdType.KBD1
                    name = "BM1T-VA".Localize
                Case KbdType.BM1V2
                    name = "BM1V2".Localize
                Case KbdType.BMD2
                    name = "BMD2".Localize
                Case KbdType.KBD6
                    name = "BM7T-VA".Localize
                Case KbdType.KBDD
                    name = "BMD-VA".Localize
                Case KbdType.KBVVF
                    name = "VVF-SA".Localize
                Case KbdType.KBVVFP
                    name = "VVFP-VA".Localize
                Case KbdType.KBISP1000
                    name = "KBISP1000".Localize
                Case KbdType.KBATI1000
                    name = "KBATI1000".Localize
                Case KbdType.BM7V2
                    name = "BM7V2".Localize
            End Select
            init_keys()
        End Sub

        ''' <summary>
        ''' Copies identity, name, flags, type and keys. keys is the same List object as k's, so
        ''' slot edits through either keyboard show in both. Position, uniqueID, notes and the chime
        ''' settings are not copied.
        ''' </summary>
        Sub load_from_other_kbd(k As Keyboard)
            ID = k.ID
            bus_id = k.bus_id
            name = k.name
            checkMIC = k.checkMIC
            checkMusic = k.checkMusic
            keys = k.keys
            type = k.type
        End Sub

        ''' <summary>
        ''' Lays out the default slots for each model. KBD1, KBISP1000 and KBATI1000 get 1 slot, and
        ''' KBVVF and KBVVFP get 1 alarm slot. BM1V2 gets 2, the second being alarm. BMD2 gets 10:
        ''' four slots, a dialer, four alarm slots and an alarm dialer. KBD6 gets 7, KBDD gets 5
        ''' (three slots, music, dialer) and BM7V2 gets 14. Other types get an empty list.
        ''' </summary>
        Sub init_keys()
            keys = New List(Of tKey)
            Dim k As New tKey With {
                .exPACK = New execPack With {
                .payload = New soundPak With {
                    .Volume = -3
                }
                },
                .ENABLE = KEYEN.DISABLED
            }
            Select Case type
                Case KbdType.KBD1
                    k.exPACK.isALARM = False
                    keys.Add(k)
                Case KbdType.BM1V2
                    For indx = 0 To 1
                        k = New tKey With {
                            .exPACK = New execPack With {
                            .payload = New soundPak With {
                                .Volume = -3
                            }
                            },
                            .ENABLE = KEYEN.DISABLED
                        }
                        If indx = 1 Then
                            k.exPACK.isALARM = True
                        Else
                            k.exPACK.isALARM = False
                        End If
                        keys.Add(k)
                    Next
                Case KbdType.BMD2
                    For i = 0 To 3
                        ' BMD2 slots get a pack with no payload, unlike the -3 volume payload
                        ' given to the KBD1, BM1V2, KBD6 and BM7V2 slots.
                        k = New tKey With {.ENABLE = KEYEN.DISABLED, .exPACK = New execPack With {.isALARM = False}}
                        keys.Add(k)
                    Next
                    ' Slot 4 is typed DIALER_KEY, the same as slot 9. The two differ only in
                    ' isALARM.
                    Dim musicK As New tKey
                    musicK.emptyKEY(PackType.SOUND_PACKET)
                    musicK.setTYPE(KeyType.DIALER_KEY)
                    musicK.exPACK.isALARM = False
                    musicK.ENABLE = KEYEN.DISABLED
                    keys.Add(musicK)

                    For i = 0 To 3
                        k = New tKey With {.ENABLE = KEYEN.DISABLED, .exPACK = New execPack With {.isALARM = True}}
                        keys.Add(k)
                    Next
                    Dim dialerK As New tKey
                    dialerK.emptyKEY(PackType.SOUND_PACKET)
                    dialerK.setTYPE(KeyType.DIALER_KEY)
                    dialerK.exPACK.isALARM = True
                    dialerK.ENABLE = KEYEN.DISABLED
                    keys.Add(dialerK)
                Case KbdType.KBVVF
                    ' KBVVF and KBVVFP build their single slot without a payload and mark it
                    ' isALARM True.
                    k = New tKey With {.ENABLE = KEYEN.DISABLED}
                    k.exPACK.isALARM = True
                    keys.Add(k)
                Case KbdType.KBVVFP
                    k = New tKey With {.ENABLE = KEYEN.DISABLED}
                    k.exPACK.isALARM = True
                    keys.Add(k)
                Case KbdType.KBISP1000
                    k.exPACK.isALARM = False
                    keys.Add(k)
                Case KbdType.KBATI1000
                    k.exPACK.isALARM = False
                    keys.Add(k)
                Case KbdType.KBD6
                    For i = 0 To 6
                        k = New tKey With {
                            .exPACK = New execPack With {.payload = New soundPak With {.Volume = -3}},
                            .ENABLE = KEYEN.DISABLED
                        }
                        k.exPACK.isALARM = False
                        keys.Add(k)
                    Next
                Case KbdType.KBDD
                    For i = 0 To 2
                        Dim nrml = New tKey With {
                            .ENABLE = KEYEN.DISABLED
                        }
                        nrml.exPACK.isALARM = False
                        keys.Add(nrml)
                    Next
                    Dim mus As New tKey With {
                        .ENABLE = KEYEN.DISABLED
                    }
                    mus.emptyKEY(PackType.SOUND_PACKET)
                    mus.setTYPE(KeyType.MUSIC_KEY)
                    mus.exPACK.isALARM = False
                    keys.Add(mus)

                    Dim dial As New tKey With {
                        .ENABLE = KEYEN.DISABLED
                    }
                    dial.emptyKEY(PackType.SOUND_PACKET)
                    dial.setTYPE(KeyType.DIALER_KEY)
                    dial.exPACK.isALARM = False
                    keys.Add(dial)
                Case KbdType.BM7V2
                    For i = 0 To 13
                        Dim tmpKEY As New tKey With {
                            .exPACK = New execPack With {
                            .payload = New soundPak With {
                                .Volume = -3
                            }
                         },
                            .ENABLE = KEYEN.DISABLED
                         }
                        tmpKEY.exPACK.isALARM = False
                        keys.Add(tmpKEY)
                    Next
            End Select
        End Sub

        ''' <summary>
        ''' Reads a keyboard element of the form written by save_xml. X_POS, Y_POS, BUS_ID, Type,
        ''' Name, CheckMIC and Keys are required. Notes, AllChime, AllChimeName and CheckMusic fall
        ''' back to defaults when absent.
        ''' </summary>
        Sub load_xml(ByVal myOpKD As XmlNode)
            xPOS = CInt(myOpKD("X_POS").InnerText)
            yPOS = CInt(myOpKD("Y_POS").InnerText)
            ' Strips the leading "K" characters from the element name and converts the rest to
            ' Long. For example, "K123" gives 123.
            uniqueID = myOpKD.Name.TrimStart("K")
            ' Turns underscores back into dots, so the "2_5" written by save_xml becomes "2.5".
            bus_id = myOpKD("BUS_ID").InnerText.Replace("_", ".")
            type = convert_to_type(myOpKD("Type").InnerText)
            name = myOpKD("Name").InnerText
            checkMIC = myOpKD("CheckMIC").InnerText = "True"
            checkMusic = False
            ' CheckMusic is used only for KBDD, where a missing element means True. Every other
            ' type always gets False, even when the file says True.
            If type = KbdType.KBDD Then
                If (Not IsNothing(myOpKD("CheckMusic"))) Then
                    checkMusic = myOpKD("CheckMusic").InnerText = "True"
                Else
                    checkMusic = True
                End If
            End If
            If (Not myOpKD("Notes") Is Nothing) Then
                Notes = myOpKD("Notes").InnerText
            Else
                Notes = ""
            End If
            If (myOpKD("AllChime") Is Nothing) Then
                allChime = False
            Else
                allChime = myOpKD("AllChime").InnerText = "True"
            End If
            If (myOpKD("AllChimeName") Is Nothing) Then
                allChimeName = ""
            Else
                allChimeName = myOpKD("AllChimeName").InnerText
            End If
            If (Not myOpKD("HwID") Is Nothing) Then
                ID = myOpKD("HwID").InnerText
            End If
            ' Must come after type is set, because load_keys_xml calls init_keys, whose slot
            ' layout depends on type.
            load_keys_xml(myOpKD("Keys"))
        End Sub


        ''' <summary>
        ''' Writes the elements in the order load_xml can find them by name, with dots in bus_id
        ''' turned into underscores. An allChimeName of Nothing is written as "EMPTY", which
        ''' load_xml reads back as that text, not as Nothing.
        ''' </summary>
        Sub save_xml(ByRef writer As XmlTextWriter)
            writer.WriteStartElement("K" & uniqueID.ToString)

            writer.WriteStartElement("X_POS")
            writer.WriteString(xPOS.ToString)
            writer.WriteEndElement()

            writer.WriteStartElement("Y_POS")
            writer.WriteString(yPOS.ToString)
            writer.WriteEndElement()

            writer.WriteStartElement("BUS_ID")
            writer.WriteString(bus_id.Replace(".", "_"))
            writer.WriteEndElement()

            writer.WriteStartElement("Type")
            writer.WriteString(convert_from_type(type))
            writer.WriteEndElement()

            writer.WriteStartElement("Notes")
            ' Notes set to Nothing is written as an empty element, which load_xml reads back as
            ' "".
            If String.IsNullOrEmpty(Notes) Then
                writer.WriteString("")
            Else
                writer.WriteString(Notes)
            End If
            writer.WriteEndElement()

            writer.WriteStartElement("Name")
            writer.WriteString(name)
            writer.WriteEndElement()

            writer.WriteStartElement("CheckMIC")
            writer.WriteString(checkMIC.ToString)
            writer.WriteEndElement()

            writer.WriteStartElement("CheckMusic")
            writer.WriteString(checkMusic.ToString)
            writer.WriteEndElement()

            writer.WriteStartElement("AllChime")
            writer.WriteString(allChime.ToString)
            writer.WriteEndElement()

            writer.WriteStartElement("AllChimeName")
            If (allChimeName Is Nothing) Then
                writer.WriteString("EMPTY")
            Else
                writer.WriteString(allChimeName.ToString)
            End If
            writer.WriteEndElement()

            writer.WriteStartElement("Keys")
            save_key_xml(writer)
            writer.WriteEndElement()

            writer.WriteStartElement("HwID")
            writer.WriteString(ID)
            writer.WriteEndElement()

            writer.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Replaces slot i with a blank disabled key. i must be an existing index.
        ''' </summary>
        Sub new_key(ByVal i As Integer)
            Dim tmpKEY As New tKey
            tmpKEY.new_key()
            set_key(i, tmpKEY)
        End Sub

        ''' <summary>
        ''' First rebuilds the model's default slots, then overwrites them by position with the
        ''' child elements, ignoring their "K" names. Slots beyond the file's child count keep their
        ''' defaults. More children than the model has slots make keys(i) throw.
        ''' </summary>
        Sub load_keys_xml(ByVal keyNODE As XmlNode)
            'KEY SERIALIZING
            init_keys()
            For i = 0 To keyNODE.ChildNodes.Count - 1
                Dim tmpK As tKey = keys(i)
                tmpK.load_xml(keyNODE.ChildNodes.Item(i))
                keys.RemoveAt(i)
                keys.Insert(i, tmpK)
            Next
        End Sub

        ''' <summary>
        ''' Names each element "K" plus the slot index. load_keys_xml matches slots by position, so
        ''' the order written here is what counts.
        ''' </summary>
        Sub save_key_xml(ByRef writer As XmlWriter)
            For i = 0 To keys.Count - 1
                Dim tmpK As tKey = keys(i)
                writer.WriteStartElement("K" & i.ToString)
                tmpK.save_xml(writer)
                writer.WriteEndElement()
            Next
        End Sub

    End Structure
End Module
