Imports System.Text
Imports System.Xml
Imports TORVEREX.Keyboards
Imports TORVEREX.Types

''' <summary>
''' Holds the configuration of one loop unit as a structure: a slot table keyed by Integer slot
''' index, holding zone (ZacZone), SacBusData, MmlBus and MiuBus objects; a keyboard table keyed by
''' Long unique ID; audio settings for the keyboard and two auxiliary inputs; and contact-input
''' settings. New or Init must run first, because they create the two tables. load_xml then fills
''' both tables from an XmlNode and calls UpdateUsedOutputsFromKeys, which marks MIU relay outputs
''' as used by any key or contact input that targets them. save_xml writes the same data back in a
''' fixed element order, and get_description renders a short HTML summary. Because this is a
''' structure holding Hashtable references, copies of a record share the same slot and keyboard
''' tables.
''' </summary>
Public Module SluDevice

    ''' <summary>
    ''' Value type: assigning a record copies its fields, but slot and Keyboards stay shared
    ''' references, so table edits made through one copy are visible through every copy.
    ''' </summary>
    Public Structure SluRecord
        Public id As String
        Public name As String
        Public bus As String
        ''' <summary>
        ''' Keys are boxed Integers (load_xml adds them with CInt), so lookups must pass an Integer;
        ''' a boxed Long with the same value does not match in a Hashtable. RightSlotIsEmpty treats
        ''' 7 as the last usable index.
        ''' </summary>
        Public slot As Hashtable
        Public Const musicbus As Integer = 3
        Public KeyboardAudio As audioBUS
        Public AuxAudio As audioBUS
        Public hasBCK As Boolean
        Public hasSHR As Boolean
        Public ContactInput1 As gpiconf
        Public ContactInput2 As gpiconf
        Public MultiContactInput1 As gpiconf         'Contact acceptant un paramètre de type MUSIC, ON ou STANDARD. Une seule contact MGPI1 par SLU dans un réseau
        Public MultiContactInput2 As gpiconf         'Deuxième contact MGPI identique au MGPI1 sans la possibilité de paramétrer le temps du timer de confirmation
        Public MultiZoneContactInput1 As gpiconf     'Contact donnant un paramètre de type MUSIC, ON ou STANDARD à tout ou partie des zones d'un SLU
        Public MultiZoneContactInput2 As gpiconf     'Deuxième contact MMSG_ZONE identique au MMSG_ZONE1
        Public mmsg_zone1 As MessageSettings        'Msg lancé par un contact MZONEGPI
        Public mmsg_zone2 As MessageSettings        'Deuxième contact MMSG_ZONE identique au MMSG_ZONE1
        ''' <summary>
        ''' Keys are boxed Long unique IDs (see add_kbd and load_xml); an Integer key of the same
        ''' value will not find an entry.
        ''' </summary>
        Public Keyboards As Hashtable
        ''' <summary>
        ''' xPOS and yPOS are set together by set_position and round-trip through the X_POS and
        ''' Y_POS elements.
        ''' </summary>
        Public xPOS As Integer
        Public yPOS As Integer
        Public SecondAuxAudio As audioBUS
        ''' <summary>
        ''' Falls back to 0 when the SLU_LOOP_ID element is absent.
        ''' </summary>
        Public slu_loop_id As Integer
        Public terminal_mode As Integer
        Public CountryVersion As Integer
        ''' <summary>
        ''' load_xml replaces a missing or non-positive period with 93 and a missing or non-positive
        ''' duration with 7; save_xml writes back whatever value is held.
        ''' </summary>
        Public low_power_test_period As Integer
        Public low_power_test_duration As Integer
        Public manual_msg As Integer
        Public manual_msg_time As Integer
        Public checkGPI As Boolean
        Public LPSmartVolume As Boolean
        ''' <summary>
        ''' Built in load_xml from plantId plus the part of bus that starts at its first colon; for
        ''' example, plant 7 and bus "0:4" give "7:4".
        ''' </summary>
        Public oid As String
        Public Notes As String


        ''' <summary>
        ''' Returns True only when the next index is below 8 and has no entry. bIsMML is written
        ''' only when the next slot is occupied; for SlotINT = 7 the method returns False and leaves
        ''' bIsMML as the caller passed it.
        ''' </summary>
        Public Function RightSlotIsEmpty(SlotINT As Integer, ByRef bIsMML As Boolean) As Boolean
            Dim NextSlot = SlotINT + 1
            If NextSlot >= 8 Then Return False
            If Slot.ContainsKey(NextSlot) = False Then
                Return True
            Else
                If TypeOf Slot.Item(NextSlot) Is MmlModule.MmlBus Then
                    bIsMML = True
                Else
                    bIsMML = False
                End If
                Return False
            End If
        End Function

        ''' <summary>
        ''' Three outcomes: an empty right slot clears the caller's Sac name; a SacBusData on the
        ''' right replaces the caller's Sac with the stored object; anything else leaves Sac
        ''' untouched. For SlotINT = 7, bIsMML stays False and slot(8) yields Nothing from the
        ''' Hashtable, so the TypeOf test fails and nothing changes.
        ''' </summary>
        Public Sub GetNextSAC(ByRef Sac As SacModule.SacBusData, SlotINT As Integer)
            Dim bIsMML As Boolean
            If RightSlotIsEmpty(SlotINT, bIsMML) Then
                Sac.name = "" 'RAZ de la composition en fonction du bouton 
            Else
                If bIsMML = False AndAlso TypeOf slot(SlotINT + 1) Is SacModule.SacBusData Then
                    'Identification du contenu du slot de droite = SAC
                    Sac = CType(slot(SlotINT + 1), SacModule.SacBusData)
                End If
                'sinon c'est un autre type de composition, on ne fait rien
            End If

        End Sub

        ''' <summary>
        ''' Mirrors GetNextSAC for MmlBus. It relies on RightSlotIsEmpty setting bIsMML, so at the
        ''' last slot (7) the local stays False and Mml is left as passed in.
        ''' </summary>
        Public Sub GetNextMML(ByRef Mml As MmlModule.MmlBus, SlotINT As Integer)

            Dim bIsMML As Boolean
            If RightSlotIsEmpty(SlotINT, bIsMML) Then
                Mml.name = ""
            Else
                If bIsMML = True Then
                    Mml = CType(slot(SlotINT + 1), MmlModule.MmlBus)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Casts without any type check, so a right-hand slot holding another module type throws
        ''' InvalidCastException.
        ''' </summary>
        Public Sub GetNextZAC(ByRef Zac As ZacModule.ZacZone, SlotINT As Integer)
            Zac = CType(slot.Item(SlotINT + 1), ZacModule.ZacZone)
        End Sub

        ''' <summary>
        ''' Replaces zac only when the left slot holds a ZacZone. With SlotINT = 0 the key -1 is
        ''' absent, the Hashtable yields Nothing and zac stays as passed in.
        ''' </summary>
        Public Sub GetPrevZAC(ByRef zac As ZacModule.ZacZone, SlotINT As Integer)

            Dim IsButOrMML As Integer

            IsButOrMML = SlotINT - 1

            If TypeOf Me.slot.Item(IsButOrMML) Is ZacModule.ZacZone Then
                zac = CType(Me.slot.Item(IsButOrMML), ZacModule.ZacZone)
            End If
        End Sub

        ''' <summary>
        ''' Fetches the keyboard by its Long uid, changes one key, then stores it back through
        ''' set_kbd, so the table ends up holding the edited object.
        ''' </summary>
        Public Sub edit_key(ByVal _kbdUID As Long, ByVal keyID As Integer, ByVal key As tKey)
            Dim _kbd As Keyboard = CType(Me.Keyboards.Item(_kbdUID), Keyboard)
            _kbd.set_key(keyID, key)
            set_kbd(_kbdUID, _kbd)
        End Sub

        ''' <summary>
        ''' Returns the first keyboard whose bus ID string equals addr. When there is no table or no
        ''' match, it returns a new default Keyboard rather than Nothing, so callers never get a
        ''' null result.
        ''' </summary>
        Public Function get_kbd_by_addr(ByVal addr As String) As Keyboard

            If Keyboards Is Nothing Then
                Return New Keyboard
            End If

            For Each kbd As Keyboard In Keyboards.Values
                If kbd.get_busid() = addr Then
                    Return kbd
                End If
            Next

            Return New Keyboard
        End Function

        ''' <summary>
        ''' Fails with explicit exceptions on a missing table or index. DirectCast still throws
        ''' InvalidCastException if that slot holds a different module type.
        ''' </summary>
        Public Function get_mml_slot(ByVal slotINT As Integer) As MmlModule.MmlBus
            If slot Is Nothing Then
                Throw New System.InvalidOperationException("Le tableau 'slot' n'est pas initialisé.")
            End If

            If Not slot.ContainsKey(slotINT) Then
                Throw New System.Collections.Generic.KeyNotFoundException(String.Format("L'index {0} n'existe pas dans 'slot'.", slotINT))
            End If

            Return DirectCast(slot(slotINT), MmlModule.MmlBus)
        End Function

        ''' <summary>
        ''' Returns the Hashtable's live Values view, not a copy: adding or removing keyboards while
        ''' a caller enumerates it makes the enumeration throw.
        ''' </summary>
        Public Function get_kbds() As ICollection
            Return Me.Keyboards.Values
        End Function

        ''' <summary>
        ''' The get_* list methods return snapshot lists in Hashtable enumeration order, which is
        ''' not slot-index order.
        ''' </summary>
        Public Function get_sacs() As List(Of SacModule.SacBusData)
            Return slot.Values.OfType(Of SacModule.SacBusData)().ToList()
        End Function

        Public Function get_mmls() As List(Of MmlModule.MmlBus)
            Return slot.Values.OfType(Of MmlModule.MmlBus)().ToList()
        End Function

        Public Function get_mius() As List(Of MiuModule.MiuBus)
            Return slot.Values.OfType(Of MiuModule.MiuBus)().ToList()
        End Function

        ''' <summary>
        ''' Unlike get_mml_slot and get_zac, this checks neither the table nor the key before
        ''' casting.
        ''' </summary>
        Public Function get_miu_slot(slotINT As Integer) As MiuModule.MiuBus
            Return DirectCast(slot.Item(slotINT), MiuModule.MiuBus)
        End Function

        Public Function get_zacs() As List(Of ZacModule.ZacZone)
            Return slot.Values.OfType(Of ZacModule.ZacZone)().ToList()
        End Function

        ''' <summary>
        ''' Same guard pattern as get_mml_slot: a null table gives InvalidOperationException, a
        ''' missing index gives KeyNotFoundException, and a wrong type makes DirectCast throw.
        ''' </summary>
        Public Function get_zac(ByVal slotINT As Integer) As ZacModule.ZacZone
            If slot Is Nothing Then
                Throw New InvalidOperationException("Le tableau 'slot' n'est pas initialisé.")
            End If

            If Not slot.ContainsKey(slotINT) Then
                Throw New KeyNotFoundException(String.Format("L'index {0} n'existe pas dans 'slot'.", slotINT))
            End If

            Return DirectCast(slot(slotINT), ZacModule.ZacZone)
        End Function

        ''' <summary>
        ''' Starts from IDs 1 to 54 and removes those already taken by keyboards on the same bus,
        ''' except the ID equal to id, so a keyboard being edited keeps its own. Example: bus 1
        ''' holds keyboards 3 and 5 and id = 5, so the result is 1 to 54 without 3. Taken IDs
        ''' outside 1 to 54 remove nothing.
        ''' </summary>
        Public Function get_valid_kbd_id(ByVal bus As Integer, Optional id As Integer = 0) As List(Of Integer)
            Dim ids_available As New List(Of Integer)()

            For i = 1 To 54
                ids_available.Add(i)
            Next

            For Each _kbd As Keyboard In Me.Keyboards.Values
                If CInt(_kbd.get_bus()) = bus AndAlso Not CInt(_kbd.get_id()) = id Then
                    ids_available.Remove(CInt(_kbd.get_id()))
                End If
            Next

            Return ids_available
        End Function

        ''' <summary>
        ''' Returns a new default Keyboard instead of Nothing when uid is not a key; uid must be a
        ''' Long to match the stored keys.
        ''' </summary>
        Public Function seek_kbd_by_id(ByVal uid As Long) As Keyboard
            If Keyboards.ContainsKey(uid) Then
                Return CType(Keyboards.Item(uid), Keyboard)
            Else
                Return New Keyboard()
            End If
        End Function

        ''' <summary>
        ''' Hashtable.Remove does nothing when the key is absent, so deleting an unknown uid is
        ''' silent.
        ''' </summary>
        Public Sub delete_kbd(ByVal uid As Long)
            Me.Keyboards.Remove(uid)
        End Sub

        ''' <summary>
        ''' Hashtable.Add throws ArgumentException when the uid already exists; use set_kbd to
        ''' overwrite an entry.
        ''' </summary>
        Public Sub add_kbd(ByVal uid As Long, ByVal _kbd As Keyboard)
            Me.Keyboards.Add(uid, _kbd)
        End Sub

        ''' <summary>
        ''' Formats a bid as two dot-separated parts: bid Mod 128 as the second part and bid \ 128
        ''' (integer division) as the first. 122 is special-cased to "0.122".
        ''' </summary>
        Public Function kbd_bid_to_busid(ByVal bid As Integer) As String
            If bid = 122 Then
                Return String.Format("{0}.{1}", 0, 122)
            Else
                Return String.Format("{0}.{1}", bid \ 128, bid Mod 128)
            End If
        End Function

        ''' <summary>
        ''' Expects at least 111 positions, indexed by bid 0 to 110; a shorter list throws
        ''' ArgumentOutOfRangeException. Each bid is mapped to its bus ID string, and only bus IDs
        ''' that resolve to a keyboard are applied.
        ''' </summary>
        Public Sub set_kbd_positions(ByVal _kbdpos As List(Of Integer()))
            Dim tmp_kbd_pos As New Hashtable()

            For i = 0 To 110

                tmp_kbd_pos.Add(kbd_bid_to_busid(i), _kbdpos.Item(i))

            Next

            For Each bus_id As String In tmp_kbd_pos.Keys
                Dim uid As Long = Me.kbd_busid_to_uid(bus_id)
                ' kbd_busid_to_uid returns 0 for "not found", so a keyboard whose uniqueID is 0 is
                ' never repositioned here.
                If Not uid = 0 Then
                    Dim _kbd As Keyboard = DirectCast(Me.Keyboards.Item(uid), Keyboard)
                    _kbd.set_position(CType(tmp_kbd_pos.Item(bus_id), Integer()))
                    ' Safe inside the loop because the loop enumerates tmp_kbd_pos, not Keyboards,
                    ' which set_kbd modifies.
                    set_kbd(_kbd.uniqueID, _kbd)
                End If
            Next
        End Sub

        Public Sub set_kbd_position(ByVal uid As Long, ByVal pos As Integer())
            Dim _kbd As Keyboard = DirectCast(Me.Keyboards.Item(uid), Keyboard)
            _kbd.set_position(pos)
            set_kbd(_kbd.uniqueID, _kbd)
        End Sub

        ''' <summary>
        ''' Remove followed by Add works whether or not uid already exists, and it never raises a
        ''' duplicate-key error; the passed object replaces whatever was stored.
        ''' </summary>
        Public Sub set_kbd(ByVal uid As Long, ByVal _kbd As Keyboard)
            Me.Keyboards.Remove(uid)
            Keyboards.Add(uid, _kbd)
        End Sub

        ''' <summary>
        ''' Fields not assigned here keep their type defaults. id starts as Nothing in a fresh
        ''' structure, so it becomes an empty string. Both tables are created here, which load_xml
        ''' and the keyboard methods depend on.
        ''' </summary>
        Public Sub New(_bus As String)
            If String.IsNullOrEmpty(id) Then id = ""

            slu_loop_id = 0

            name = "EV6Z"
            bus = _bus
            slot = New Hashtable
            KeyboardAudio = New audioBUS
            AuxAudio = New audioBUS
            ContactInput1 = New gpiconf
            ContactInput2 = New gpiconf
            ContactInput1.init_gpi(header.PackType.SOUND_PACKET, False)
            ContactInput2.init_gpi(header.PackType.SOUND_PACKET, False)
            Keyboards = New Hashtable
            hasBCK = True
            checkGPI = True
        End Sub

        ''' <summary>
        ''' Same setup as New but with a caller-supplied name. It discards any existing slot and
        ''' keyboard contents by creating new tables, and keeps id when it is already non-empty.
        ''' </summary>
        Public Sub Init(_bus As String, _name As String)
            If String.IsNullOrEmpty(id) Then id = ""

            slu_loop_id = 0

            name = _name
            bus = _bus
            slot = New Hashtable
            KeyboardAudio = New audioBUS
            AuxAudio = New audioBUS
            ContactInput1 = New gpiconf
            ContactInput2 = New gpiconf
            ContactInput1.init_gpi(header.PackType.SOUND_PACKET, False)
            ContactInput2.init_gpi(header.PackType.SOUND_PACKET, False)
            Keyboards = New Hashtable
            hasBCK = True
            checkGPI = True
        End Sub

        ''' <summary>
        ''' Needs an array with at least two elements: index 0 is X and index 1 is Y.
        ''' </summary>
        Public Sub set_position(slupos As Integer())
            Me.xPOS = slupos(0)
            Me.yPOS = slupos(1)
        End Sub

        Public Sub load_xml(myOpSlu As XmlNode, plantId As Integer)
            id = myOpSlu("Info")("HwID").InnerText
            name = myOpSlu("Info")("Name").InnerText.Localize()
            ' Relies on implicit String-to-Integer conversion, so non-numeric text throws
            ' InvalidCastException.
            xPOS = myOpSlu("Info")("X_POS").InnerText
            yPOS = myOpSlu("Info")("Y_POS").InnerText
            ' Exact string comparison: only "True" yields True, so "true" or "1" read as False.
            ' HasSHR below goes through CType instead, which accepts "true" in any case.
            hasBCK = myOpSlu("Info")("HasBCK").InnerText = "True"
            ' On utilise SelectSingleNode pour "Notes"
            Dim infoNode As XmlNode = myOpSlu.SelectSingleNode("Info")
            If infoNode IsNot Nothing Then
                Dim notesNode As XmlNode = infoNode.SelectSingleNode("Notes")
                ' A missing or empty Notes element is stored as an empty string rather than
                ' Nothing.
                If Not notesNode Is Nothing AndAlso Not String.IsNullOrEmpty(notesNode.InnerText) Then
                    Notes = notesNode.InnerText
                Else
                    Notes = ""
                End If
            End If

            ' These optional elements are read only when present; when HasSHR, TermMODE or
            ' CountryVER is absent, the previous field value is kept rather than reset.
            If Not myOpSlu("Info").SelectSingleNode("HasSHR") Is Nothing Then hasSHR = CType(myOpSlu("Info")("HasSHR").InnerText, Boolean)
            If Not myOpSlu("Info").SelectSingleNode("TermMODE") Is Nothing Then terminal_mode = myOpSlu("Info")("TermMODE").InnerText
            If Not myOpSlu("Info").SelectSingleNode("CountryVER") Is Nothing Then CountryVersion = myOpSlu("Info")("CountryVER").InnerText
            If Not myOpSlu("Info").SelectSingleNode("low_power_test_period") Is Nothing Then
                Me.low_power_test_period = myOpSlu("Info")("low_power_test_period").InnerText
                ' A stored value of 0 or less is treated the same as a missing element.
                If Me.low_power_test_period <= 0 Then
                    Me.low_power_test_period = 93
                End If
            Else
                Me.low_power_test_period = 93
            End If
            If Not myOpSlu("Info").SelectSingleNode("low_power_test_duration") Is Nothing Then
                Me.low_power_test_duration = myOpSlu("Info")("low_power_test_duration").InnerText
                If Me.low_power_test_duration <= 0 Then
                    Me.low_power_test_duration = 7
                End If
            Else
                Me.low_power_test_duration = 7
            End If
            ' Unlike the low-power values, manual_msg_time is taken as-is, with no range check.
            If Not myOpSlu("Info").SelectSingleNode("manual_msg_time") Is Nothing Then
                Me.manual_msg_time = myOpSlu("Info")("manual_msg_time").InnerText
            Else
                Me.manual_msg_time = 0
            End If
            If Not myOpSlu("Info").SelectSingleNode("check_gpi") Is Nothing Then
                ' Text converts to Boolean implicitly, so "True" or "False" in any case works and
                ' other text throws.
                Me.checkGPI = myOpSlu("Info")("check_gpi").InnerText
            Else
                Me.checkGPI = True
            End If
            If Not myOpSlu("Info").SelectSingleNode("lp_smart_volume") Is Nothing Then
                Me.LPSmartVolume = myOpSlu("Info")("lp_smart_volume").InnerText
            Else
                Me.LPSmartVolume = False
            End If
            If Not myOpSlu("Info").SelectSingleNode("SLU_LOOP_ID") Is Nothing Then
                Me.slu_loop_id = myOpSlu("Info").SelectSingleNode("SLU_LOOP_ID").InnerText
            Else
                Me.slu_loop_id = 0
            End If

            ' *********************************************************************************************************************
            ' KEYBOARD
            ' *********************************************************************************************************************
            KeyboardAudio.en = myOpSlu("Keyboards_Parameter")("Enabled").InnerText = "True"
            ' The Enabled text is compared to "True" exactly, while the numeric elements must
            ' parse as Integer.
            KeyboardAudio.vol = CType(myOpSlu("Keyboards_Parameter")("Volume").InnerText, Integer)
            KeyboardAudio.mid = CType(myOpSlu("Keyboards_Parameter")("Mid").InnerText, Integer)
            KeyboardAudio.treb = CType(myOpSlu("Keyboards_Parameter")("Treble").InnerText, Integer)
            KeyboardAudio.bass = CType(myOpSlu("Keyboards_Parameter")("Bass").InnerText, Integer)
            ' *********************************************************************************************************************
            ' AUXILIARY
            ' *********************************************************************************************************************
            AuxAudio.en = myOpSlu("AUX_Parameter")("Enabled").InnerText = "True"
            AuxAudio.vol = CType(myOpSlu("AUX_Parameter")("Volume").InnerText, Integer)
            AuxAudio.bass = CType(myOpSlu("AUX_Parameter")("Bass").InnerText, Integer)
            AuxAudio.mid = CType(myOpSlu("AUX_Parameter")("Mid").InnerText, Integer)
            AuxAudio.treb = CType(myOpSlu("AUX_Parameter")("Treble").InnerText, Integer)
            ' *********************************************************************************************************************
            ' AUXILIARY 2
            ' *********************************************************************************************************************
            SecondAuxAudio.en = myOpSlu("AUX2_Parameter")("Enabled").InnerText = "True"
            SecondAuxAudio.vol = CType(myOpSlu("AUX2_Parameter")("Volume").InnerText, Integer)
            SecondAuxAudio.bass = CType(myOpSlu("AUX2_Parameter")("Bass").InnerText, Integer)
            SecondAuxAudio.mid = CType(myOpSlu("AUX2_Parameter")("Mid").InnerText, Integer)
            SecondAuxAudio.treb = CType(myOpSlu("AUX2_Parameter")("Treble").InnerText, Integer)


            ' *********************************************************************************************************************
            ' GPIs
            ' *********************************************************************************************************************
            ContactInput1.loadXML(myOpSlu("GPI_Parameter")("GPI0"))
            ContactInput2.loadXML(myOpSlu("GPI_Parameter")("GPI1"))

            ' *********************************************************************************************************************
            ' MGPIs for BE SLU
            ' *********************************************************************************************************************
            If Not myOpSlu("MGPI_Parameter") Is Nothing Then
                ' The six multi-contact settings are loaded only when MGPI_Parameter exists;
                ' otherwise they keep their current values. save_xml always writes this element,
                ' so a save after load adds it.
                MultiContactInput1.loadXML(myOpSlu("MGPI_Parameter")("MGPI1"))
                MultiContactInput2.loadXML(myOpSlu("MGPI_Parameter")("MGPI2"))
                MultiZoneContactInput1.loadXML(myOpSlu("MGPI_Parameter")("MZONEGPI1"))
                MultiZoneContactInput2.loadXML(myOpSlu("MGPI_Parameter")("MZONEGPI2"))
                mmsg_zone1.loadXML(myOpSlu("MGPI_Parameter")("MMSG_ZONE1"))
                mmsg_zone2.loadXML(myOpSlu("MGPI_Parameter")("MMSG_ZONE2"))
            End If
            ' *********************************************************************************************************************
            ' SLOTS
            ' *********************************************************************************************************************
            For i As Integer = 0 To myOpSlu("Slots").ChildNodes.Count - 1
                Dim node As XmlNode = myOpSlu("Slots").ChildNodes(i)
                ' Underscores become colons and the first three characters are dropped. Example: a
                ' node named "XYZ1_2_3" becomes "1:2:3", its slot key is 3 (the third part), and
                ' for plant 7 the Oid suffix gives "7:2:3".
                Dim node_name As String = node.Name.Replace("_", ":").Substring(3)
                ' Nodes whose Type text is not ZAC, SAC, MML or MIU are skipped silently. Two
                ' nodes with the same slot index make slot.Add throw.
                Dim node_akn As String = node("Type").InnerText

                If node_akn = "ZAC" Then
                    Dim tempZone As New ZacModule.ZacZone()
                    ' The zone receives the slot table as filled so far, so it sees only modules
                    ' from earlier Slots children.
                    tempZone.load_xml(node, plantId, slot, "")
                    tempZone.Oid = plantId.ToString() + node_name.Substring(node_name.IndexOf(":"))
                    tempZone.name = tempZone.name.Localize()
                    slot.Add(CInt(node_name.Split(":"c)(2)), tempZone)
                ElseIf node_akn = "SAC" Then
                    Dim TempSAC As New SacModule.SacBusData()
                    ' SAC entries get no Oid, unlike zones, MML and MIU modules.
                    TempSAC.load_xml(node, "")
                    slot.Add(CInt(node_name.Split(":"c)(2)), TempSAC)
                ElseIf node_akn = "MML" Then
                    Dim tempMML As New MmlModule.MmlBus()
                    tempMML.load_xml(node, "")
                    tempMML.Oid = plantId.ToString() + node_name.Substring(node_name.IndexOf(":"))
                    slot.Add(CInt(node_name.Split(":"c)(2)), tempMML)
                ElseIf node_akn = "MIU" Then
                    Dim tempMIU As New MiuModule.MiuBus()
                    tempMIU.load_xml(node, "")
                    tempMIU.Oid = plantId.ToString() + node_name.Substring(node_name.IndexOf(":"))
                    slot.Add(CInt(node_name.Split(":"c)(2)), tempMIU)
                End If
            Next

            For i As Integer = 0 To myOpSlu("Keyboards").ChildNodes.Count - 1
                Dim node As XmlNode = myOpSlu("Keyboards").ChildNodes(i)
                Dim _kbd As New Keyboard(node)
                ' Oid is plant, the part of the bus ID after the first dot, then "0"; for example,
                ' plant 7 and bus ID "1.12" give "7:12:0". With no dot, FirstOrDefault yields
                ' Nothing, which String.Join renders as empty, giving "7::0".
                _kbd.Oid = String.Join(":", plantId.ToString(), _kbd.get_busid().Split("."c).Skip(1).FirstOrDefault(), "0")
                _kbd.name = _kbd.name.Localize()
                add_kbd(_kbd.uniqueID, _kbd)
            Next

            ' If bus has no colon, IndexOf returns -1 and Substring throws
            ' ArgumentOutOfRangeException.
            Me.oid = plantId.ToString() + bus.Substring(bus.IndexOf(":"))

            'POPULATE MIU Used Out 
            Me.UpdateUsedOutputsFromKeys()
        End Sub

        ''' <summary>
        ''' For each MIU in the slot table, its address is part 2 plus 16 times part 1 of its
        ''' colon-split bus; for example, bus "0:1:3" gives 3 + 16 = 19. Every keyboard key, zone
        ''' contact input and MIU contact input whose payload targets address 19 marks the outputs
        ''' set in its mask (bits 0 to 3) as used under the owner's Oid. A mask of 5 marks outputs 0
        ''' and 2.
        ''' </summary>
        Public Sub UpdateUsedOutputsFromKeys()

            Dim Splitter As String = ":"

            Dim temp As Hashtable = New Hashtable
            ' Updated MIUs are collected in temp and written back after this loop, because
            ' changing a Hashtable while enumerating its Keys throws InvalidOperationException.
            For Each slotint As Integer In Me.slot.Keys
                If TypeOf Me.slot(slotint) Is MiuModule.MiuBus Then
                    Dim miu As MiuModule.MiuBus = CType(Me.slot(slotint), MiuModule.MiuBus)
                    For Each kb As Keyboard In Me.Keyboards.Values
                        'Using Keys to set used out
                        For Each key As tKey In kb.get_keys()
                            ' When payload is Nothing, the null-conditional gives Nothing; the
                            ' address comparison then yields Nothing, which the If treats as
                            ' False, so that key is skipped.
                            Dim kbd_miu_addr = key.exPACK.payload?.miu_addr
                            Dim kbd_miu_mask = key.exPACK.payload?.miu_mask
                            If CInt(miu.bus.Split(Splitter)(2)) + 16 * CInt(miu.bus.Split(Splitter)(1)) = kbd_miu_addr Then
                                Dim y As Integer = 0
                                Do
                                    If (kbd_miu_mask And (1 << y)) <> 0 Then miu.SetUsedOut(y, kb.Oid)
                                    y = y + 1
                                Loop While y <= 3
                            End If
                        Next
                    Next

                    ' Both contact inputs of every zone are checked against this MIU's address,
                    ' independently of each other.
                    For Each zac As ZacModule.ZacZone In Me.get_zacs()
                        Dim GPI0_miu_addr = zac.ContactInput1.exPack.payload?.miu_addr
                        Dim GPI0_miu_mask = zac.ContactInput1.exPack.payload?.miu_mask
                        Dim GPI1_miu_addr = zac.ContactInput2.exPack.payload?.miu_addr
                        Dim GPI1_miu_mask = zac.ContactInput2.exPack.payload?.miu_mask

                        If CInt(miu.bus.Split(Splitter)(2)) + 16 * CInt(miu.bus.Split(Splitter)(1)) = GPI0_miu_addr Then
                            Dim y As Integer = 0
                            Do
                                If (GPI0_miu_mask And (1 << y)) <> 0 Then miu.SetUsedOut(y, zac.Oid)
                                y = y + 1
                            Loop While y <= 3
                        End If

                        If CInt(miu.bus.Split(Splitter)(2)) + 16 * CInt(miu.bus.Split(Splitter)(1)) = GPI1_miu_addr Then
                            Dim y As Integer = 0
                            Do
                                If (GPI1_miu_mask And (1 << y)) <> 0 Then miu.SetUsedOut(y, zac.Oid)
                                y = y + 1
                            Loop While y <= 3
                        End If
                    Next

                    ' Includes the MIU being updated itself, so its own eight contact inputs can
                    ' mark its own outputs.
                    For Each miu2 As MiuModule.MiuBus In Me.get_mius()
                        For i As Integer = 0 To 7
                            Dim gpi = miu2.Get_GPI(i)
                            Dim mius_miu_addr = gpi.exPack.payload?.miu_addr
                            Dim mius_miu_mask = gpi.exPack.payload?.miu_mask
                            If CInt(miu.bus.Split(Splitter)(2)) + 16 * CInt(miu.bus.Split(Splitter)(1)) = mius_miu_addr Then
                                Dim y As Integer = 0
                                Do
                                    If (mius_miu_mask And (1 << y)) <> 0 Then miu.SetUsedOut(y, miu2.Oid)
                                    y = y + 1
                                Loop While y <= 3
                            End If
                        Next
                    Next

                    ' Keeps the modified miu so the loop below can store it back under the same
                    ' slot key.
                    temp.Add(slotint, miu)
                End If
            Next

            ' Remove then Add replaces each stored MIU with its updated value without touching
            ' other slots.
            For Each ed As DictionaryEntry In temp
                Me.slot.Remove(ed.Key)
                Me.slot.Add(ed.Key, ed.Value)
            Next


        End Sub

        ''' <summary>
        ''' The caller must already have opened the enclosing element, because this writes a
        ''' sequence of sibling elements. Notes and all optional Info fields are always written, so
        ''' a reload of this output finds every element.
        ''' </summary>
        Public Sub save_xml(ByRef writer As XmlTextWriter)

            writer.WriteStartElement("Info")
            writer.WriteStartElement("Name")
            writer.WriteString(name)
            writer.WriteEndElement()
            ' XML Node : Notes
            writer.WriteStartElement("Notes")
            If String.IsNullOrEmpty(Notes) Then
                writer.WriteString("")
            Else
                writer.WriteString(Notes)
            End If
            writer.WriteEndElement()
            ' End of XML Node Notes
            writer.WriteStartElement("HwID")
            writer.WriteString(id)
            writer.WriteEndElement()
            writer.WriteStartElement("X_POS")
            writer.WriteString(xPOS.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("Y_POS")
            writer.WriteString(yPOS.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("HasBCK")
            writer.WriteString(hasBCK.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("HasSHR")
            writer.WriteString(hasSHR.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("SLU_LOOP_ID")
            ' CType converts the Integer to its decimal text, like the ToString calls used
            ' elsewhere.
            writer.WriteString(CType(Me.slu_loop_id, String))
            writer.WriteEndElement()
            writer.WriteStartElement("TermMODE")
            writer.WriteString(terminal_mode.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("CountryVER")
            writer.WriteString(CountryVersion.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("low_power_test_period")
            writer.WriteString(Me.low_power_test_period.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("low_power_test_duration")
            writer.WriteString(Me.low_power_test_duration.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("manual_msg_time")
            writer.WriteString(Me.manual_msg_time.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("check_gpi")
            writer.WriteString(Me.checkGPI.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("lp_smart_volume")
            writer.WriteString(Me.LPSmartVolume.ToString)
            writer.WriteEndElement()
            ' Closes Info; the parameter groups that follow are its siblings.
            writer.WriteEndElement()
            writer.WriteStartElement("Keyboards_Parameter")
            writer.WriteStartElement("Volume")
            writer.WriteString(KeyboardAudio.vol.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("Bass")
            writer.WriteString(KeyboardAudio.bass.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("Mid")
            writer.WriteString(KeyboardAudio.mid.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("Treble")
            writer.WriteString(KeyboardAudio.treb.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("Enabled")
            writer.WriteString(KeyboardAudio.en.ToString)
            writer.WriteEndElement()
            writer.WriteEndElement()
            writer.WriteStartElement("GPI_Parameter")
            writer.WriteStartElement("GPI0")
            ContactInput1.reportXML(writer)
            writer.WriteEndElement()
            writer.WriteStartElement("GPI1")
            ContactInput2.reportXML(writer)
            writer.WriteEndElement()
            writer.WriteEndElement()
            ' Always written even if never loaded; the values come from whatever the multi-contact
            ' fields currently hold.
            writer.WriteStartElement("MGPI_Parameter")
            writer.WriteStartElement("MGPI1")
            MultiContactInput1.reportXML(writer)
            writer.WriteEndElement()
            writer.WriteStartElement("MGPI2")
            MultiContactInput2.reportXML(writer)
            writer.WriteEndElement()
            writer.WriteStartElement("MZONEGPI1")
            MultiZoneContactInput1.reportXML(writer)
            writer.WriteEndElement()
            writer.WriteStartElement("MZONEGPI2")
            MultiZoneContactInput2.reportXML(writer)
            writer.WriteEndElement()
            writer.WriteStartElement("MMSG_ZONE1")
            mmsg_zone1.reportXML(writer)
            writer.WriteEndElement()
            writer.WriteStartElement("MMSG_ZONE2")
            mmsg_zone2.reportXML(writer)
            writer.WriteEndElement()
            writer.WriteEndElement()
            writer.WriteStartElement("AUX_Parameter")
            writer.WriteStartElement("Volume")
            writer.WriteString(AuxAudio.vol.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("Bass")
            writer.WriteString(AuxAudio.bass.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("Mid")
            writer.WriteString(AuxAudio.mid.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("Treble")
            writer.WriteString(AuxAudio.treb.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("Enabled")
            writer.WriteString(AuxAudio.en.ToString)
            writer.WriteEndElement()
            writer.WriteEndElement()
            writer.WriteStartElement("AUX2_Parameter")
            writer.WriteStartElement("Volume")
            writer.WriteString(SecondAuxAudio.vol.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("Bass")
            writer.WriteString(SecondAuxAudio.bass.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("Mid")
            writer.WriteString(SecondAuxAudio.mid.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("Treble")
            writer.WriteString(SecondAuxAudio.treb.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("Enabled")
            writer.WriteString(SecondAuxAudio.en.ToString)
            writer.WriteEndElement()
            writer.WriteEndElement()
            ' Modules are written in Hashtable enumeration order, not by slot index; load_xml
            ' takes each index from the node name, so order does not matter on reload. Entries of
            ' any other type are skipped.
            writer.WriteStartElement("Slots")
            For Each slot As Object In Me.slot.Values
                If TypeOf slot Is ZacModule.ZacZone Then
                    Dim zone As ZacModule.ZacZone = CType(slot, ZacModule.ZacZone)
                    zone.save_xml(writer)
                ElseIf TypeOf slot Is SacModule.SacBusData Then
                    Dim sac As SacModule.SacBusData = CType(slot, SacModule.SacBusData)
                    sac.save_xml(writer)
                ElseIf TypeOf slot Is MmlModule.MmlBus Then
                    Dim mml As MmlModule.MmlBus = CType(slot, MmlModule.MmlBus)
                    mml.save_xml(writer)
                ElseIf TypeOf slot Is MiuModule.MiuBus Then
                    Dim miu As MiuModule.MiuBus = CType(slot, MiuModule.MiuBus)
                    miu.save_xml(writer)
                End If
            Next
            writer.WriteEndElement()

            ' Keyboards are written in table order, and each keyboard writes its own element.
            writer.WriteStartElement("Keyboards")
            For Each kbd As Keyboard In Me.Keyboards.Values
                kbd.save_xml(writer)
            Next
            writer.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Returns the uid of the first keyboard with a matching bus ID and a non-zero uid, or 0
        ''' when there is none. A matching keyboard whose uid is 0 does not stop the search, so a
        ''' later match can still be returned.
        ''' </summary>
        Public Function kbd_busid_to_uid(ByVal bus_id As String) As Long
            Dim uid As Long = 0
            For Each kbd As Keyboard In Me.Keyboards.Values
                If kbd.get_busid = bus_id Then
                    uid = kbd.uniqueID
                End If

                If Not uid = 0 Then Exit For
            Next

            Return uid
        End Function

        ''' <summary>
        ''' Lines joined by AppendLine end in CRLF, and every CRLF, including any inside the
        ''' contact-input descriptions, becomes "&lt;BR&gt;", producing one HTML fragment.
        ''' </summary>
        Public Function get_description(plantId As Integer) As String

            Dim description As New StringBuilder()

            description.AppendLine($"Name: {name}")
            ' Counts only ZacZone entries in the slot table; other module types are not included.
            description.AppendLine($"Zones: {slot.Values.OfType(Of ZacModule.ZacZone)().Count()}")

            If hasBCK Then
                description.AppendLine("Spare amplifier: Enabled")
            Else
                description.AppendLine("Spare amplifier: Disabled")
            End If
            If hasSHR Then
                description.AppendLine("Shared Amplifier: Enabled")
            Else
                description.AppendLine("Shared Amplifier: Disabled")
            End If

            ' A disabled contact input gets a fixed line; an enabled one delegates to its own
            ' description, labelled with its number and plantId.
            If ContactInput1.ENABLE = header.GPIEN.ENABLED Then
                description.AppendLine(ContactInput1.get_description("1", plantId))
            Else
                description.AppendLine("Contact input 1: Disabled")
            End If

            If ContactInput2.ENABLE = header.GPIEN.ENABLED Then
                description.AppendLine(ContactInput2.get_description("2", plantId))
            Else
                description.AppendLine("Contact input 2: Disabled")
            End If

            Return description.Replace(vbCrLf, "<BR>").ToString()
        End Function


        Public Function GetOid() As String
            Return oid
        End Function

        ''' <summary>
        ''' Changes only this record's oid; keyboard and module Oids built from the old value in
        ''' load_xml are not updated.
        ''' </summary>
        Public Sub SetOid(newOid As String)
            oid = newOid
        End Sub
    End Structure

End Module
