' Shared helpers for the project editor: global state (the project manager ProjMan, directories,
' the message table, the USB manager) plus routines that mask passwords, list zones and groups as
' bus items, place zone, MIU and MCM modules into rack slots, and render an HTML project report.
' Many routines read or change the project through ProjMan, so a project must be loaded there
' before they run. getPElist turns a plant's enabled contact inputs and keys into a keyed table
' that CheckUsedDestination and get_wav_utilization scan, and DeleteSLOT relies on that scan
' before removing a zone. UpdateExecPack rewrites inputs and keys after a group changes type,
' using getlistExecPack, IsLoop and UpdateAudioTypeByLoop.
Imports System.IO
Imports USB_LIB.USB_CTL
Imports usb.HEADER

Public Module Funzioni

#Region "Global variables"
    Public projectFILE As FileInfo
    ''' <summary>
    ''' The single project manager shared by this module; the group, plant, zone, usage and report
    ''' routines below read and modify the project through it, so it has to hold the loaded project
    ''' before they are called.
    ''' </summary>
    Public ProjMan As New project
    Public projectDIR As DirectoryInfo
    Public optDIR As DirectoryInfo
    Public binDIR As DirectoryInfo
    Public tmpDIR As DirectoryInfo
    Public repoSLUInfo As DirectoryInfo

    Public Enum LanguageType
        ENG
        ITA
    End Enum

    ''' <summary>
    ''' Message table read by GetMess; callers pass fixed numeric indices such as 143, 152 or 183,
    ''' so the list must be filled in the expected order before any of them runs, otherwise they get
    ''' empty text.
    ''' </summary>
    Public Messages As New List(Of String)
    Public totPEID As Integer = 0
    Public serialID As String = ""
    Public labelZACA As String = "ZAC A"
    Public labelZACAB As String = "ZAC AB"
    Public labelMML As String = "MCM-EV"
    Public labelMIU As String = "MIU-EV"
    ''' <summary>
    ''' Declared WithEvents so module-level handlers can attach to its events; ask_serial sends its
    ''' request through this one shared instance.
    ''' </summary>
    Public WithEvents UsbManager As New USB_IO
#End Region

#Region "Utility Functions"
    ''' <summary>
    ''' Compares two arrays of any element type: different lengths give False at once, otherwise
    ''' elements are compared pairwise by position with late-bound &lt;&gt;, and the first mismatch
    ''' returns False. Example: {1, 2, 3} against {1, 2, 4} returns False at index 2; two empty
    ''' arrays return True. Passing Nothing for either array throws on the Length read.
    ''' </summary>
    Public Function ArraysEqual(ar1 As Array, ar2 As Array) As Boolean
        If ar1.Length <> ar2.Length Then Return False
        For i As Integer = 0 To ar1.Length - 1
            If ar1(i) <> ar2(i) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Returns Messages(Index) when the index is below the list count and an empty string
    ''' otherwise, so an unloaded table or a too-high index shows as blank text rather than
    ''' throwing; only the upper bound is checked, and a negative index goes straight to the list
    ''' indexer.
    ''' </summary>
    Public Function GetMess(Index As Integer) As String
        Dim res As String = ""
        If Index < Messages.Count Then
            res = Messages(Index)
        End If
        Return res
    End Function

    ''' <summary>
    ''' Reverses mask: d is read as consecutive pairs of hex digits, each pair is parsed to a
    ''' number, and the character code of key character i Mod 8 is subtracted to give one output
    ''' character. Example with key character A (65): the pair 82 is 130, and 130 - 65 = 65 gives A.
    ''' The single string "-" is returned as is instead of being parsed. The key needs at least 8
    ''' characters and d an even number of hex digits.
    ''' </summary>
    Public Function unmask(k As String, d As String) As String
        If d = "-" Then Return d
        Dim res As String = ""
        For i As Integer = 0 To d.Length / 2 - 1
            Dim C1 As Long = CLng("&H" & d((2 * i)) & d((2 * i) + 1))
            Dim c2 As Integer = Asc(k(i Mod 8))
            res += Chr(C1 - c2)
        Next
        Return res
    End Function

    ''' <summary>
    ''' Adds the character code of key character i Mod 8 to the code of each data character and
    ''' writes the sum as two upper-case hex digits, so the output is twice as long as d. Example:
    ''' key A (65) plus data A (65) is 130, written 82. The output keeps two digits per character
    ''' only while each sum stays below 256, and unmask reads it in fixed pairs.
    ''' </summary>
    Public Function mask(k As String, d As String) As String
        Dim res As String = ""
        For i As Integer = 0 To d.Length - 1
            res += Hex(Asc(k(i Mod 8)) + Asc(d(i))).PadLeft(2, "0")
        Next
        Return res
    End Function

    ''' <summary>
    ''' Decodes a password stored by encPWD with the same fixed key, then strips every space, which
    ''' removes the left padding encPWD added; spaces inside the password itself are removed too. An
    ''' empty input short-circuits to empty.
    ''' </summary>
    Public Function decPWD(pwd As String) As String
        If pwd = "" Then Return ""
        Return unmask("19832010", pwd).Replace(" ", "")
    End Function

    ''' <summary>
    ''' Left-pads the password with spaces to at least 8 characters before masking, so even a short
    ''' password spans the full 8-character key cycle; longer passwords are not cut and reuse the
    ''' key from its start. Example: abc becomes five spaces plus abc and masks to 16 hex digits.
    ''' </summary>
    Public Function encPWD(pwd As String) As String
        If pwd = "" Then Return ""
        Return mask("19832010", pwd.PadLeft(8, " "))
    End Function

    ''' <summary>
    ''' Checks length only: True when Pwd has at least nDigits characters, whatever they are.
    ''' Example: 1234 with nDigits 4 is True, 123 with nDigits 4 is False.
    ''' </summary>
    Public Function ValidatePWD(Pwd As String, nDigits As Integer) As Boolean
        If Pwd.Length < nDigits Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Turns a destination address into display text. The empty check runs first; G: and GL:
    ''' prefixes and the literal vvf resolve to the group's name, F:F:F maps to message 183, any
    ''' ALL_ prefix shows as ALL, and every other address is looked up through the separate oid
    ''' argument rather than addr.
    ''' </summary>
    Public Function get_destination_name(addr As String, oid As String) As String
        If addr = "" Then Return addr
        If addr.StartsWith("G:") OrElse addr.StartsWith("GL:") Then
            Return ProjMan.get_user_group(addr).name
        ElseIf addr = "F:F:F" Then
            Return GetMess(183)
        ElseIf addr.StartsWith("ALL_") Then
            Return "ALL"
        ElseIf addr = "vvf" Then
            Return ProjMan.get_user_group(addr).name
        Else
            Return ProjMan.GetDeviceNameByOid(oid)
        End If
    End Function

    ''' <summary>
    ''' Looks for zone modules next to slotINT: first down from slotINT-1 to slotINT-9, then up from
    ''' slotINT+1 to slotINT+9. Empty slots and other module types are skipped without ending the
    ''' scan. With all False each direction stops at its first zone, giving at most two items,
    ''' nearest below then nearest above; with all True every zone in range is returned. Example:
    ''' zones in slots 2, 3 and 8 with slotINT 5 give 3 and 8, or 3, 2, 8 with all True.
    ''' </summary>
    Public Function findZM(slotINT As Integer, slots As Hashtable, Optional all As Boolean = False) As List(Of Types.BusItem)

        Dim res As New List(Of Types.BusItem)
        Dim new_item As Types.BusItem

        Dim zac As ZacModule.ZacZone
        For i = 1 To 9
            If (slots.ContainsKey(slotINT - i)) Then
                If TypeOf slots(slotINT - i) Is ZacModule.ZacZone Then
                    zac = CType(slots(slotINT - i), ZacModule.ZacZone)
                    ' Each item carries the zone Oid as key, Oid - name as description and whether
                    ' the zone's second message is enabled.
                    new_item.key = zac.Oid
                    new_item.description = zac.Oid & " - " & zac.name
                    new_item.use_2nd_msg = zac.Message2.enable
                    res.Add(new_item)
                    If Not all Then Exit For
                End If
            End If
        Next
        For i = 1 To 9
            If (slots.ContainsKey(slotINT + i)) Then
                If TypeOf slots(slotINT + i) Is ZacModule.ZacZone Then
                    zac = CType(slots(slotINT + i), ZacModule.ZacZone)
                    new_item.key = zac.Oid
                    new_item.description = zac.Oid & " - " & zac.name
                    new_item.use_2nd_msg = zac.Message2.enable
                    res.Add(new_item)
                    If Not all Then Exit For
                End If
            End If
        Next
        Return res
    End Function

    ''' <summary>
    ''' Maps an audio source type to localized text from the message table; the CMD_ variants reuse
    ''' the text of their plain counterparts with a CMD- prefix, and any type not listed, NONE
    ''' included, falls to message 211.
    ''' </summary>
    Public Function convert_audio_names_type(audio As header.AudioType) As String
        Select Case audio
            Case header.AudioType.MIC : Return GetMess(176)
            Case header.AudioType.MSG_ZAC_0 : Return GetMess(169)
            Case header.AudioType.MSG_ZAC_1 : Return GetMess(170)
            Case header.AudioType.ETH : Return GetMess(177)
            Case header.AudioType.MUSIC : Return GetMess(43)
            Case header.AudioType.WAVE_FILE : Return GetMess(178)
            Case header.AudioType.WAVE_ETH : Return GetMess(416)
            Case header.AudioType.CMD_WAV_FILE : Return "CMD-" & GetMess(178)
            Case header.AudioType.CMD_MSG_ZAC_0 : Return "CMD-" & GetMess(169)
            Case header.AudioType.CMD_MSG_ZAC_1 : Return "CMD-" & GetMess(170)
            Case Else : Return GetMess(211)
        End Select
    End Function

#End Region

#Region "Group Functions"

    ''' <summary>
    ''' One bus item per user group, in the order ProjMan returns them, keyed by the group's fakebus
    ''' and described as fakebus - name. Example: fakebus G:1:2 with name Hall gives the description
    ''' G:1:2 - Hall.
    ''' </summary>
    Public Function get_all_user_groups() As List(Of Types.BusItem)
        Dim res As New List(Of Types.BusItem)
        Dim groups As GroupUtilities.Group() = ProjMan.get_user_groups
        Dim bi As Types.BusItem
        For Each itm In groups
            bi.key = itm.fakebus
            bi.description = itm.fakebus & " - " & itm.name
            res.Add(bi)
        Next
        Return res
    End Function

    ''' <summary>
    ''' Lists the groups a plant may use. A master plant gets every group. Any other plant gets a
    ''' group only when its members with a numeric first colon-separated part all share one first
    ''' part, equal to plantId. Example for plant 2: members 2:1:3 and 2:4:1 qualify; adding 3:1:1
    ''' gives two distinct prefixes and drops the group. Members like G:1:1 are ignored, and a group
    ''' with no numeric members is dropped.
    ''' </summary>
    Public Function GetUserGroupsByPlantId(plantId As Integer) As List(Of Types.BusItem)

        Dim result As New List(Of Types.BusItem)
        Dim currentPlant = ProjMan.get_plant(plantId)
        Dim groups As GroupUtilities.Group() = ProjMan.get_user_groups()

        For Each group In groups
            Dim busItem As New Types.BusItem() With {
                .key = group.fakebus,
                .description = group.fakebus & " - " & group.name
            }

            ' The part before the first colon is taken as the member's plant number; Distinct
            ' collapses repeats, so many zones from one plant yield a single entry.
            Dim validMembers = group.get_members().
                                Where(Function(member) IsNumeric(member.Split(":"c)(0))).
                                Select(Function(member) member.Split(":"c)(0)) _
                                .Distinct().
                                ToList()


            ' The prefix is compared as text with plantId, so 02 does not equal plant 2.
            Dim isValidGroup = validMembers.Count = 1 AndAlso validMembers(0).ToString() = plantId.ToString()
            If currentPlant.IsMaster OrElse isValidGroup Then
                result.Add(busItem)
            End If
        Next

        Return result
    End Function

#End Region

#Region "ByteBuffering"
    ''' <summary>
    ''' Returns the two bytes of num in the machine's byte order as BitConverter gives them; on a
    ''' little-endian machine 258 becomes {2, 1}.
    ''' </summary>
    Public Function convNUM(num As Short) As Byte()
        Return BitConverter.GetBytes(num)
    End Function

#End Region

#Region "USB"

    ''' <summary>
    ''' Sends an ASK_SERIAL packet with no payload through the shared USB manager; on OK the first
    ''' four received bytes are read as an unsigned 32-bit number and implicitly converted to its
    ''' decimal text, and on any other state the empty result is returned. Example: bytes 01 00 00
    ''' 00 on a little-endian machine give 1.
    ''' </summary>
    Public Function ask_serial() As String
        Dim res As String = ""
        Dim retVal = UsbManager.send_to_usb(usb.HEADER.PackType.ASK_SERIAL, Nothing)
        If retVal = USB_RX_STATE.OK Then
            res = BitConverter.ToUInt32(UsbManager.get_usb_rx_data, 0)
        End If
        Return res
    End Function

#End Region

#Region "UI interaction"

    ''' <summary>
    ''' Finds where a wave file is played in a plant: every enabled contact input and key from
    ''' getPElist is opened as a sound pack, and each step of its sequence is checked for type
    ''' WAVE_FILE with info equal to wavMnemoKey. A match marks the result used and adds the source
    ''' address; matches on SLU and zone inputs also add a readable line. A pack with several
    ''' matching steps is recorded once per matching step.
    ''' </summary>
    Public Function get_wav_utilization(wavMnemoKey As String, plant As plant.tPLANT) As Types.UsedDestinations
        Dim res As Types.UsedDestinations
        res.new_analysis()
        Dim peList As Hashtable = getPElist(plant)

        For Each itm As String In peList.Keys
            Dim gpiExPack As exec_pack.execPack = CType(peList(itm), exec_pack.execPack)
            ' Every pack in the table is expected to carry a soundPak payload; CType raises
            ' InvalidCastException for any other payload object.
            Dim sp As exec_pack.soundPak = CType(gpiExPack.payload, exec_pack.soundPak)
            Dim seq As exec_pack.audioInfo = Nothing
            For Each seq In sp.seq
                If seq.type = header.AudioType.WAVE_FILE And seq.info = wavMnemoKey Then
                    ' Strips the two-character type prefix and the trailing .index from the table
                    ' key. Example: K:5.3.2 has its last dot at position 5, so Substring(2, 3)
                    ' gives 5.3; Z:0:1:4.1 gives 0:1:4.
                    Dim k As String = itm.Substring(2, itm.LastIndexOf(".") - 2)
                    res.add_dest(k)
                    res.update_used(True)
                    If itm.StartsWith("K") Then
                        Dim key As Integer = CInt(itm.Split(".").Last)
                    ElseIf itm.StartsWith("U") Then
                        Dim input As Integer = CInt(itm.Split(".").Last)
                    ElseIf itm.StartsWith("S") Then
                        Dim input As Integer = CInt(itm.Split(".").Last)
                        ' The line is built from message-table text plus the input number taken
                        ' from after the last dot of the key.
                        res.add_verbose(GetMess(143) & " - " & GetMess(152) & input)
                    ElseIf itm.StartsWith("Z") Then
                        Dim input As Integer = CInt(itm.Split(".").Last)
                        ' For zone inputs the zone is looked up by the stripped address k within
                        ' the same plant.
                        res.add_verbose(GetMess(142) & " " & ProjMan.get_zac(k, plant) & " - " & GetMess(152) & input)
                    End If
                End If
            Next
        Next
        Return res
    End Function

    ''' <summary>
    ''' Builds the table scanned by the usage checks: Z:bus.0 and Z:bus.1 for zone contact inputs,
    ''' S: plus the default SLU address with .0 and .1 for the SLU's two inputs, U:bus.1 to U:bus.8
    ''' for MIU inputs, and K:bus.id.index for keys with a 0-based key index. Only inputs whose
    ''' ENABLE is ENABLED and keys whose type is not NONE are added. Hashtable.Add throws
    ''' ArgumentException if two sources produce the same key.
    ''' </summary>
    Private Function getPElist(plant As plant.tPLANT) As Hashtable
        Dim res As New Hashtable
        For Each z As ZacModule.ZacZone In plant.get_all_zacs
            If z.ContactInput1.ENABLE = header.GPIEN.ENABLED Then res.Add("Z:" & z.bus & ".0", z.ContactInput1.exPack)
            If z.ContactInput2.ENABLE = header.GPIEN.ENABLED Then res.Add("Z:" & z.bus & ".1", z.ContactInput2.exPack)
        Next
        If plant.get_slu.ContactInput1.ENABLE = header.GPIEN.ENABLED Then res.Add("S:" & header.DEFAULT_SLU_ADDRESS & ".0", plant.get_slu.ContactInput1.exPack)
        If plant.get_slu.ContactInput2.ENABLE = header.GPIEN.ENABLED Then res.Add("S:" & header.DEFAULT_SLU_ADDRESS & ".1", plant.get_slu.ContactInput2.exPack)
        For Each z As MiuModule.MiuBus In plant.get_miu
            If z.gpi_1.ENABLE = header.GPIEN.ENABLED Then res.Add("U:" & z.bus & ".1", z.gpi_1.exPack)
            If z.gpi_2.ENABLE = header.GPIEN.ENABLED Then res.Add("U:" & z.bus & ".2", z.gpi_2.exPack)
            If z.gpi_3.ENABLE = header.GPIEN.ENABLED Then res.Add("U:" & z.bus & ".3", z.gpi_3.exPack)
            If z.gpi_4.ENABLE = header.GPIEN.ENABLED Then res.Add("U:" & z.bus & ".4", z.gpi_4.exPack)
            If z.gpi_5.ENABLE = header.GPIEN.ENABLED Then res.Add("U:" & z.bus & ".5", z.gpi_5.exPack)
            If z.gpi_6.ENABLE = header.GPIEN.ENABLED Then res.Add("U:" & z.bus & ".6", z.gpi_6.exPack)
            If z.gpi_7.ENABLE = header.GPIEN.ENABLED Then res.Add("U:" & z.bus & ".7", z.gpi_7.exPack)
            If z.gpi_8.ENABLE = header.GPIEN.ENABLED Then res.Add("U:" & z.bus & ".8", z.gpi_8.exPack)
        Next
        ' Keys are visited by position so the index written into the table key matches the key's
        ' place in get_keys; callers read it back after the last dot.
        For Each kb As Keyboards.Keyboard In plant.get_tastiere
            For i = 0 To kb.get_keys.Count - 1
                Dim key As Keyboards.tKey = kb.get_keys(i)
                If key.get_key_type <> header.KeyType.NONE Then
                    res.Add("K:" & kb.get_bus & "." & kb.get_id & "." & i.ToString, key.exPACK)
                End If
            Next
        Next
        Return res
    End Function

    ''' <summary>
    ''' Creates a zone module in slot slotINT of a rack. The bus is the container bus with its last
    ''' character replaced by the slot number, and the Oid is the plant id followed by the bus from
    ''' its first colon: container 0:1:0, slot 3 and plant 2 give bus 0:1:3 and Oid 2:1:3. The
    ''' module is stored in slot, which throws if slotINT is already taken, and its Oid joins the
    ''' group with fakebus G:1:1 or GL:1:1 when one exists.
    ''' </summary>
    Public Function AddZAC(
            ByVal slotINT As Integer,
            ByRef slot As System.Collections.Hashtable,
            ByVal containerBus As String,
            tipo As String,
            plant_id As Integer) As ZacModule.ZacZone

        Dim res As New ZacModule.ZacZone

        ' Only one character is removed, so the container bus must end in a single-character part;
        ' a two-digit slot number simply lengthens that last part.
        res.bus = containerBus.Remove(containerBus.Length - 1, 1) & slotINT.ToString
        res.line_ctrl = True
        res.en_seconda_linea = True
        res.amp_ctrl = True
        res.Oid = plant_id.ToString & res.bus.Substring(res.bus.IndexOf(":"))
        ' Default volume now is -3
        res.vol = -3

        ' Rack label: colons become underscores and the third part is lowered by one. Example: bus
        ' 0:1:3 gives parts 0, 1, 3 and rack 0_1_2. The bus needs at least three parts with a
        ' numeric third one, or CInt throws.
        Dim parti As String() = res.bus.Replace(":", "_").Split("_")
        Dim num As Integer = CInt(parti(2)) - 1

        Dim rack As String = parti(0) & "_" & parti(1) & "_" & num
        ' count starts at 1 and adds one per zone already listed for this plant's name in
        ' UpdatedZones, so with two zones listed the new name is Zone 3; a Nothing or empty entry
        ' leaves count at 1.
        Dim count As Integer = 1
        Dim plantZones = ProjMan.UpdatedZones()(ProjMan.get_plant(plant_id).GetName)
        If plantZones IsNot Nothing AndAlso plantZones.Count > 0 Then
            For Each val As Object In plantZones
                count += 1
            Next
        End If


        ' tipo decides the zone type, case-insensitively: MZAB gives AB, MZA gives A, and MZV2
        ' gives V2 with its own settings. In the MaxMini and MaxMiniLoop software types the name
        ' is the numbered localized Zone label; otherwise it is the type prefix plus the rack
        ' label, such as ZAB_0_1_2. Any other tipo leaves name and zone type unset.
        If tipo.Equals("MZAB", StringComparison.OrdinalIgnoreCase) Then
            If (AppConfiguration.LoadSoftwareType() = SoftwareType.MaxMini OrElse AppConfiguration.LoadSoftwareType() = SoftwareType.MaxMiniLoop) Then
                res.name = Localize("Zone ") & count
            Else
                res.name = "ZAB_" & rack
            End If

            res.tipo_zac = "AB"
        ElseIf tipo.Equals("MZA", StringComparison.OrdinalIgnoreCase) Then
            If (AppConfiguration.LoadSoftwareType() = SoftwareType.MaxMini OrElse AppConfiguration.LoadSoftwareType() = SoftwareType.MaxMiniLoop) Then
                res.name = Localize("Zone ") & count
            Else
                res.name = "ZA_" & rack
            End If

            res.tipo_zac = "A"
        ElseIf tipo.Equals("MZV2", StringComparison.OrdinalIgnoreCase) Then
            If (AppConfiguration.LoadSoftwareType() = SoftwareType.MaxMini OrElse AppConfiguration.LoadSoftwareType() = SoftwareType.MaxMiniLoop) Then
                res.name = Localize("Zone ") & count
            Else
                res.name = "MZV2_" & rack
            End If
            res.tipo_zac = "V2"
            ' V2 zones get a fresh settings object with fixed line-test window, fail threshold,
            ' load delta and voltage delta before it is attached to the zone.
            Dim set0 As New ZacModule.ZacSettings

            set0.set_line_test_window(129)
            set0.set_line_fail_threshold(5)
            set0.set_delta_load(30)
            set0.set_delta_v(15)

            res.set_settings(set0)
        End If
        res.sacMaster = New List(Of String)
        slot.Add(slotINT, res)
        Dim group As GroupUtilities.Group
        ' New zones join the group whose fakebus is G:1:1 or GL:1:1; a match is recognised by a
        ' non-Nothing name, and the Contains check keeps the Oid from being listed twice.
        ' CheckUsedDestination skips this same group, so this membership alone does not mark the
        ' zone as used.
        group = ProjMan.get_user_groups.FirstOrDefault(Function(g) g.fakebus = "G:1:1" OrElse g.fakebus = "GL:1:1")

        If group.name IsNot Nothing Then
            If Not group.get_members().Contains(res.Oid) Then
                group.add_member(res.Oid)
            End If
        End If
        Return res
    End Function

    ''' <summary>
    ''' Same bus, Oid and rack derivation as AddZAC, for an MIU module named MIU_ plus the rack
    ''' label; unlike AddZAC it joins no group. Example: container 0:2:0, slot 4 and plant 1 give
    ''' bus 0:2:4, Oid 1:2:4 and name MIU_0_2_3. Storing in slot throws if slotINT is taken.
    ''' </summary>
    Public Function AddMIU(ByVal slotINT As Integer,
            ByRef slot As System.Collections.Hashtable,
            ByVal containerBus As String, plant_id As Integer) As MiuModule.MiuBus
        Dim res As New MiuModule.MiuBus

        res.bus = containerBus.Remove(containerBus.Length - 1, 1) & slotINT.ToString
        Dim parti As String() = res.bus.Replace(":", "_").Split("_")
        Dim num As Integer = CInt(parti(2)) - 1

        Dim rack As String = parti(0) & "_" & parti(1) & "_" & num

        res.Oid = plant_id.ToString & res.bus.Substring(res.bus.IndexOf(":"))

        res.name = "MIU_" & rack

        slot.Add(slotINT, res)
        Return res
    End Function

    ''' <summary>
    ''' Same derivation for an MCM module, except the bus goes into fakeBus and is copied into
    ''' slotZac, and the name is MCM_ plus the rack label. Example: container 0:1:0 and slot 5 give
    ''' fakeBus 0:1:5 and name MCM_0_1_4. No group membership is added, and an occupied slot makes
    ''' Add throw.
    ''' </summary>
    Public Function AddMML(ByVal slotINT As Integer,
           ByRef slot As System.Collections.Hashtable,
           ByVal containerBus As String, plant_id As Integer) As MmlModule.MmlBus
        Dim res As New MmlModule.MmlBus

        res.fakeBus = containerBus.Remove(containerBus.Length - 1, 1) & slotINT.ToString
        Dim parti As String() = res.fakeBus.Replace(":", "_").Split("_")
        Dim num As Integer = CInt(parti(2)) - 1

        Dim rack As String = parti(0) & "_" & parti(1) & "_" & num

        res.Oid = plant_id.ToString & res.fakeBus.Substring(res.fakeBus.IndexOf(":"))

        res.name = "MCM_" & rack
        res.slotZac = res.fakeBus
        slot.Add(slotINT, res)
        Return res
    End Function

    ''' <summary>
    ''' Reports where destOid is used as a destination: first by enabled inputs and keys of plant
    ''' plantId, then, for a plant that is not master, by those of the master plant (setting
    ''' UsedByMatserPlant), and finally by user groups. Each hit sets the used flag, records the
    ''' source address and, for SLU and zone inputs, adds a readable line. DeleteSLOT relies on the
    ''' result to refuse removing a zone still in use.
    ''' </summary>
    Public Function CheckUsedDestination(plantId As Integer, Optional destOid As String = "", Optional ByRef UsedByMatserPlant As Boolean = False) As Types.UsedDestinations
        Dim res As Types.UsedDestinations
        res.new_analysis()
        Dim peList As Hashtable = getPElist(plantId)
        ' The master's table is built on every call but read only when plantId is not the master;
        ' the lookup needs a master plant in the plant list.
        Dim peListMaster = getPElist(ProjMan.get_plant_list.Where(Function(p) p.IsMaster).FirstOrDefault().Id)

        For Each itm As String In peList.Keys
            Dim k As String
            ' The key K:0.122.0 is excluded from the scan, so its destination never counts as a
            ' use.
            If itm = "K:0.122.0" Then
                Continue For
            End If
            Dim gpiExPack As exec_pack.execPack = CType(peList(itm), exec_pack.execPack)
            If gpiExPack.destination = destOid Then
                res.update_used(True)
                ' Stripped as in get_wav_utilization: K:5.3.2 gives 5.3.
                k = itm.Substring(2, itm.LastIndexOf(".") - 2)
                res.add_dest(k)
                If itm.StartsWith("K") Then
                    Dim key As Integer = CInt(itm.Split(".").Last)
                ElseIf itm.StartsWith("S") Then
                    Dim input As Integer = CInt(itm.Split(".").Last)
                    res.add_verbose("EV6Z-VA - Input" & input)
                ElseIf itm.StartsWith("Z") Then
                    Dim input As Integer = CInt(itm.Split(".").Last)
                    res.add_verbose("Zone - Input" & input)
                End If
            End If
        Next
        ' The master scan adds to the same result after the local one, and its return value is
        ' assigned back to res.
        If Not ProjMan.get_plant(plantId).IsMaster Then
            res = ChecUsedDestinationInMaster(peListMaster, res, destOid, UsedByMatserPlant)
        End If

        For Each grp In ProjMan.get_user_groups()
            ' Skips talk_to_all and the G:1:1 or GL:1:1 group that AddZAC puts new zones into, so
            ' that membership alone does not block a delete. Any other group containing destOid is
            ' recorded by fakebus and name.
            If grp.name <> "talk_to_all" AndAlso grp.fakebus <> "G:1:1" AndAlso grp.fakebus <> "GL:1:1" Then
                grp.get_members()
                If (grp.get_members().Contains(destOid)) Then
                    res.update_used(True)
                    res.add_dest(grp.fakebus)
                    res.add_verbose("Group : " & grp.name)
                End If
            End If
        Next
        Return res
    End Function

    ''' <summary>
    ''' Scans a master plant's table h with the same rules as CheckUsedDestination, including the
    ''' skip of K:0.122.0. Any hit sets UsedByMatserPlant to True; it is never set back to False
    ''' here, and DeleteSLOT starts it at False. The updated uD is returned for the caller to store.
    ''' </summary>
    Public Function ChecUsedDestinationInMaster(h As Hashtable, uD As Types.UsedDestinations, destOid As String, ByRef UsedByMatserPlant As Boolean) As Types.UsedDestinations
        For Each itm As String In h.Keys
            Dim k As String
            If itm = "K:0.122.0" Then
                Continue For
            End If
            Dim gpiExPack As exec_pack.execPack = CType(h(itm), exec_pack.execPack)
            If gpiExPack.destination = destOid Then
                UsedByMatserPlant = True
                uD.update_used(True)
                k = itm.Substring(2, itm.LastIndexOf(".") - 2)
                uD.add_dest(k)
                If itm.StartsWith("K") Then
                    Dim key As Integer = CInt(itm.Split(".").Last)
                ElseIf itm.StartsWith("S") Then
                    Dim input As Integer = CInt(itm.Split(".").Last)
                    uD.add_verbose("EV6Z-VA - Input" & input)
                ElseIf itm.StartsWith("Z") Then
                    Dim input As Integer = CInt(itm.Split(".").Last)
                    uD.add_verbose("Zone - Input" & input)
                End If
            End If
        Next

        Return uD

    End Function

    ''' <summary>
    ''' Same keys and filters as the tPLANT overload, but the plant is resolved by id through
    ''' ProjMan; CheckUsedDestination uses this overload for both the local and the master plant.
    ''' </summary>
    Public Function getPElist(plantId As Integer) As Hashtable
        Dim res As New Hashtable
        Dim plant = ProjMan.get_plant(plantId)
        For Each z As ZacModule.ZacZone In plant.get_all_zacs
            If z.ContactInput1.ENABLE = header.GPIEN.ENABLED Then res.Add("Z:" & z.bus & ".0", z.ContactInput1.exPack)
            If z.ContactInput2.ENABLE = header.GPIEN.ENABLED Then res.Add("Z:" & z.bus & ".1", z.ContactInput2.exPack)
        Next
        If ProjMan.get_plant(plantId).get_slu.ContactInput1.ENABLE = header.GPIEN.ENABLED Then res.Add("S:" & header.DEFAULT_SLU_ADDRESS & ".0", ProjMan.get_plant(plantId).get_slu.ContactInput1.exPack)
        If ProjMan.get_plant(plantId).get_slu.ContactInput2.ENABLE = header.GPIEN.ENABLED Then res.Add("S:" & header.DEFAULT_SLU_ADDRESS & ".1", ProjMan.get_plant(plantId).get_slu.ContactInput2.exPack)
        For Each z As MiuModule.MiuBus In ProjMan.get_plant(plantId).get_miu
            If z.gpi_1.ENABLE = header.GPIEN.ENABLED Then res.Add("U:" & z.bus & ".1", z.gpi_1.exPack)
            If z.gpi_2.ENABLE = header.GPIEN.ENABLED Then res.Add("U:" & z.bus & ".2", z.gpi_2.exPack)
            If z.gpi_3.ENABLE = header.GPIEN.ENABLED Then res.Add("U:" & z.bus & ".3", z.gpi_3.exPack)
            If z.gpi_4.ENABLE = header.GPIEN.ENABLED Then res.Add("U:" & z.bus & ".4", z.gpi_4.exPack)
            If z.gpi_5.ENABLE = header.GPIEN.ENABLED Then res.Add("U:" & z.bus & ".5", z.gpi_5.exPack)
            If z.gpi_6.ENABLE = header.GPIEN.ENABLED Then res.Add("U:" & z.bus & ".6", z.gpi_6.exPack)
            If z.gpi_7.ENABLE = header.GPIEN.ENABLED Then res.Add("U:" & z.bus & ".7", z.gpi_7.exPack)
            If z.gpi_8.ENABLE = header.GPIEN.ENABLED Then res.Add("U:" & z.bus & ".8", z.gpi_8.exPack)
        Next
        For Each kb As Keyboards.Keyboard In ProjMan.get_plant(plantId).get_tastiere
            For i = 0 To kb.get_keys.Count - 1
                Dim key As Keyboards.tKey = kb.get_keys(i)
                If key.get_key_type <> header.KeyType.NONE Then
                    res.Add("K:" & kb.get_bus & "." & kb.get_id & "." & i.ToString, key.exPACK)
                End If
            Next
        Next
        Return res
    End Function

    ''' <summary>
    ''' Builds a ready key for a plant: a sound packet named keyName and aimed at the G:1:1 or
    ''' GL:1:1 group, or at an empty destination when none exists. When the payload is a soundPak
    ''' its sequence becomes a fresh three-step default whose first step depends on IsLoop for that
    ''' destination and plant, and priority is set to 2; otherwise the pack is used as init_pack
    ''' left it. Either way BuildDefaultKey wraps it as an alarm key.
    ''' </summary>
    Public Function CreateDefaultKey(plantId As Integer, Optional keyName As String = Nothing) As Keyboards.tKey
        Dim newPack As New exec_pack.execPack
        newPack.init_pack(header.PackType.SOUND_PACKET, False, True, True, keyName)

        Dim groups As GroupUtilities.Group() = ProjMan.get_user_groups
        Dim allGroup As GroupUtilities.Group = groups.FirstOrDefault(Function(g) g.fakebus = "G:1:1" OrElse g.fakebus = "GL:1:1")
        newPack.destination = If(allGroup.fakebus IsNot Nothing, allGroup.fakebus, String.Empty)
        If newPack.payload Is Nothing OrElse Not TypeOf newPack.payload Is exec_pack.soundPak Then
            Return BuildDefaultKey(newPack)
        Else
            Dim sp As New exec_pack.soundPak
            sp = newPack.payload
            ' Upper bound 2 gives three steps, indices 0 to 2, which is the size
            ' SetDefaultAudioSequence and the loop conversions address.
            sp.seq = New exec_pack.audioInfo(2) {}
            SetDefaultAudioSequence(sp.seq, IsLoop(newPack.destination, plantId))
            newPack.payload = sp
            newPack.priority = 2
            Return BuildDefaultKey(newPack)
        End If
    End Function

    ''' <summary>
    ''' Fills the first three steps of seq: step 0 is the microphone, typed ETH with info MIC for a
    ''' loop destination or MIC for a local one, and steps 1 and 2 are NONE with the text No Used.
    ''' The array must have at least three elements. The ETH-with-info-MIC pair is exactly what
    ''' UpdateExecPack turns back into MIC when a key leaves the loop.
    ''' </summary>
    Public Sub SetDefaultAudioSequence(seq() As exec_pack.audioInfo, isLoop As Boolean)
        If isLoop Then
            seq(0) = New exec_pack.audioInfo With {.type = header.AudioType.ETH, .info = "MIC"}
            seq(1) = New exec_pack.audioInfo With {.type = header.AudioType.NONE, .info = "No Used"}
            seq(2) = New exec_pack.audioInfo With {.type = header.AudioType.NONE, .info = "No Used"}
        Else
            seq(0) = New exec_pack.audioInfo With {.type = header.AudioType.MIC, .info = "MIC"}
            seq(1) = New exec_pack.audioInfo With {.type = header.AudioType.NONE, .info = "No Used"}
            seq(2) = New exec_pack.audioInfo With {.type = header.AudioType.NONE, .info = "No Used"}
        End If
        Return
    End Sub

    ''' <summary>
    ''' Wraps a pack in an enabled alarm key. ex_mode is chosen from the key type, PTT for MIC_KEY
    ''' and ONOFF otherwise, so with the fixed ALARM_KEY type it becomes ONOFF.
    ''' </summary>
    Public Function BuildDefaultKey(defaultPack As exec_pack.execPack) As Keyboards.tKey
        Dim key As New Keyboards.tKey
        key.ENABLE = header.KEYEN.ENABLED
        key.type = header.KeyType.ALARM_KEY
        key.exPACK = defaultPack

        key.exPACK.ex_mode = If(key.type = header.KeyType.MIC_KEY, "PTT", "ONOFF")
        Return key
    End Function

    ''' <summary>
    ''' A destination counts as loop only on plant 1, when its part before the first colon starts
    ''' with GL in any case, or starts with a digit other than 1. Examples for plant 1: GL:1:1 is
    ''' True, G:1:1 is False, 3:1:2 is True, 1:1:2 is False and so is 10:1:2, since it starts with
    ''' 1. Any destination on another plant, and Nothing or empty, give False.
    ''' </summary>
    Public Function IsLoop(destination As String, plantId As Integer) As Boolean
        If String.IsNullOrEmpty(destination) Then
            Return False
        End If
        Dim firstChar As String = destination.Split(":"c)(0).Trim()

        If firstChar.StartsWith("GL", StringComparison.OrdinalIgnoreCase) AndAlso plantId = 1 Then
            Return True
        End If

        ' firstChar holds the whole first segment, not one character; the Length test guards the
        ' indexing for an address that begins with a colon.
        If firstChar.Length > 0 AndAlso Char.IsDigit(firstChar(0)) AndAlso Not firstChar.StartsWith("1") AndAlso plantId = 1 Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Switches wave steps of a contact input between loop and local forms: in loop mode WAVE_FILE
    ''' becomes CMD_WAV_FILE, otherwise CMD_WAV_FILE becomes WAVE_FILE, and other step types stay.
    ''' An input with no destination is left alone. Steps 0 to 2 are visited, so the sequence needs
    ''' three entries; an exception is logged and swallowed, leaving the steps already processed
    ''' changed.
    ''' </summary>
    Private Sub UpdateAudioTypeByLoop(input As Types.gpiconf, isLoop As Boolean)
        Try
            If String.IsNullOrWhiteSpace(input.exPack.destination) Then Return
            For i As Integer = 0 To 2
                ' Each step is read into a local, changed there and written back to the array, so
                ' the new type is stored in the payload.
                Dim info As exec_pack.audioInfo = input.exPack.payload.seq(i)
                If isLoop Then
                    If info.type = header.AudioType.WAVE_FILE Then
                        info.type = header.AudioType.CMD_WAV_FILE
                    End If
                Else
                    If info.type = header.AudioType.CMD_WAV_FILE Then
                        info.type = header.AudioType.WAVE_FILE
                    End If
                End If

                input.exPack.payload.seq(i) = info
            Next
        Catch ex As Exception
            LoggerHelper.LogError("UpdateAudioTypeByLoop error: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites a plant's inputs and keys after the group GroupFakeBus changes type. On a plant
    ''' that is not master, inputs and keys aimed at that group are reset to a blank sound pack and
    ''' logged; on the master they are pointed at NewFakeBus. Audio types are then aligned with
    ''' IsLoop, zones and MIUs are stored back into their SLU or ECU slot, keyboards get their
    ''' rebuilt key list, and the SLU is written back. A non-master plant sees a summary of reset
    ''' components; any exception is logged and shown.
    ''' </summary>
    Public Sub UpdateExecPack(plantId As Integer, GroupFakeBus As String, isMaster As Boolean, NewFakeBus As String)
        Try
            Dim listOfZones As New List(Of ZacModule.ZacZone)
            Dim listOfKbd As New List(Of Keyboards.Keyboard)
            Dim listOfMiu As New List(Of MiuModule.MiuBus)
            Dim listOfSlu As New List(Of SluDevice.SluRecord)
            'Dictionary to track reset components by type
            Dim resetComponentsLog As New Dictionary(Of String, List(Of String))()
            ' Fills the three lists from the plant; the zone, MIU and keyboard loops below work
            ' only on these lists.
            getlistExecPack(plantId, listOfZones, listOfKbd, listOfMiu)
            Dim plant = ProjMan.get_plant(plantId)

            For Each zone In listOfZones
                Dim slotINT As Integer
                Dim key As String = "Zone " & zone.name & " - " & zone.Oid
                ' A log entry is opened for each component and removed again when nothing was
                ' reset, so only changed components reach the summary.
                If Not resetComponentsLog.ContainsKey(key) Then resetComponentsLog(key) = New List(Of String)

                Dim hasReset As Boolean = False

                ' For each of the two zone inputs aimed at the old group, a non-master plant
                ' re-initialises it as an empty sound packet and logs GPI 0 or GPI 1, while the
                ' master moves it to NewFakeBus.
                If zone.ContactInput1.exPack.destination = GroupFakeBus OrElse zone.ContactInput2.exPack.destination = GroupFakeBus Then
                    If zone.ContactInput1.exPack.destination = GroupFakeBus AndAlso Not isMaster Then
                        zone.ContactInput1.init_gpi(header.PackType.SOUND_PACKET, False)
                        resetComponentsLog(key).Add("GPI 0")
                        hasReset = True
                    ElseIf zone.ContactInput1.exPack.destination = GroupFakeBus Then
                        If isMaster Then zone.ContactInput1.exPack.destination = NewFakeBus
                    End If

                    If zone.ContactInput2.exPack.destination = GroupFakeBus AndAlso Not isMaster Then
                        zone.ContactInput2.init_gpi(header.PackType.SOUND_PACKET, False)
                        resetComponentsLog(key).Add("GPI 1")
                        hasReset = True
                    ElseIf zone.ContactInput2.exPack.destination = GroupFakeBus Then
                        If isMaster Then zone.ContactInput2.exPack.destination = NewFakeBus
                    End If
                End If

                ' Runs for every listed zone, matched or not, so wave steps also follow IsLoop for
                ' inputs whose destination did not change.
                UpdateAudioTypeByLoop(zone.ContactInput1, IsLoop(zone.ContactInput1.exPack.destination, plant.Id))
                UpdateAudioTypeByLoop(zone.ContactInput2, IsLoop(zone.ContactInput2.exPack.destination, plant.Id))

                ' The bus is split as x:ecu:slot. Example: bus 0:3:5 gives slot 5 on ECU 3; ECU 1
                ' means the slot belongs to the plant's SLU, other numbers select the ECU whose
                ' Oid has that number as its second part. Remove then Add replaces the stored
                ' entry, since Hashtable.Add throws when the key already exists.
                slotINT = CInt(zone.bus.Split(":"c)(2))
                Dim ecuNumber = CInt(zone.bus.Split(":"c)(1))
                If ecuNumber = 1 Then
                    plant.get_slu.slot.Remove(slotINT)
                    plant.get_slu.slot.Add(slotINT, zone)
                Else
                    ' The ECU Oid's second part is converted with CDbl, so it is compared as a
                    ' number with ecuNumber.
                    Dim ecuForZac = plant.get_lista_ecu.Where(Function(x) CDbl(x.Oid.Split(":"c)(1)) = ecuNumber).FirstOrDefault()

                    ecuForZac.slot.Remove(slotINT)
                    Dim ecuForZacSlu = plant.get_lista_ecu.Where(Function(x) CDbl(x.Oid.Split(":"c)(1)) = ecuNumber).FirstOrDefault()
                    ecuForZacSlu.slot.Add(slotINT, zone)
                End If
                If Not hasReset Then
                    resetComponentsLog.Remove(key)
                End If
            Next

            For Each miu In listOfMiu

                Dim slotINT As Integer
                Dim key As String = "MIU " & miu.name & " - " & miu.Oid
                If Not resetComponentsLog.ContainsKey(key) Then resetComponentsLog(key) = New List(Of String)

                Dim hasReset As Boolean = False

                ' The first MIU block resets matching inputs on a non-master plant and logs them
                ' as GPI 1 to GPI 8, 1-based unlike the zone's GPI 0 and 1; the block after it
                ' retargets matching inputs to NewFakeBus only on the master.
                If miu.gpi_1.exPack.destination = GroupFakeBus OrElse
                   miu.gpi_2.exPack.destination = GroupFakeBus OrElse
                   miu.gpi_3.exPack.destination = GroupFakeBus OrElse
                   miu.gpi_4.exPack.destination = GroupFakeBus OrElse
                   miu.gpi_5.exPack.destination = GroupFakeBus OrElse
                   miu.gpi_6.exPack.destination = GroupFakeBus OrElse
                   miu.gpi_7.exPack.destination = GroupFakeBus OrElse
                   miu.gpi_8.exPack.destination = GroupFakeBus Then

                    If Not isMaster Then

                        If miu.gpi_1.exPack.destination = GroupFakeBus Then
                            miu.gpi_1.init_gpi(header.PackType.SOUND_PACKET, False)
                            resetComponentsLog(key).Add("GPI 1")
                            hasReset = True
                        End If
                        If miu.gpi_2.exPack.destination = GroupFakeBus Then
                            miu.gpi_2.init_gpi(header.PackType.SOUND_PACKET, False)
                            resetComponentsLog(key).Add("GPI 2")
                            hasReset = True
                        End If
                        If miu.gpi_3.exPack.destination = GroupFakeBus Then
                            miu.gpi_3.init_gpi(header.PackType.SOUND_PACKET, False)
                            resetComponentsLog(key).Add("GPI 3")
                            hasReset = True
                        End If
                        If miu.gpi_4.exPack.destination = GroupFakeBus Then
                            miu.gpi_4.init_gpi(header.PackType.SOUND_PACKET, False)
                            resetComponentsLog(key).Add("GPI 4")
                            hasReset = True
                        End If
                        If miu.gpi_5.exPack.destination = GroupFakeBus Then
                            miu.gpi_5.init_gpi(header.PackType.SOUND_PACKET, False)
                            resetComponentsLog(key).Add("GPI 5")
                            hasReset = True
                        End If
                        If miu.gpi_6.exPack.destination = GroupFakeBus Then
                            miu.gpi_6.init_gpi(header.PackType.SOUND_PACKET, False)
                            resetComponentsLog(key).Add("GPI 6")
                            hasReset = True
                        End If
                        If miu.gpi_7.exPack.destination = GroupFakeBus Then
                            miu.gpi_7.init_gpi(header.PackType.SOUND_PACKET, False)
                            resetComponentsLog(key).Add("GPI 7")
                            hasReset = True
                        End If
                        If miu.gpi_8.exPack.destination = GroupFakeBus Then
                            miu.gpi_8.init_gpi(header.PackType.SOUND_PACKET, False)
                            resetComponentsLog(key).Add("GPI 8")
                            hasReset = True
                        End If

                    End If
                End If
                If (miu.gpi_1.exPack.destination = GroupFakeBus OrElse
                       miu.gpi_2.exPack.destination = GroupFakeBus OrElse
                       miu.gpi_3.exPack.destination = GroupFakeBus OrElse
                       miu.gpi_4.exPack.destination = GroupFakeBus OrElse
                       miu.gpi_5.exPack.destination = GroupFakeBus OrElse
                       miu.gpi_6.exPack.destination = GroupFakeBus OrElse
                       miu.gpi_7.exPack.destination = GroupFakeBus OrElse
                       miu.gpi_8.exPack.destination = GroupFakeBus) Then

                    If (isMaster) Then
                        If miu.gpi_1.exPack.destination = GroupFakeBus Then
                            miu.gpi_1.exPack.destination = NewFakeBus
                        End If
                        If miu.gpi_2.exPack.destination = GroupFakeBus Then
                            miu.gpi_2.exPack.destination = NewFakeBus
                        End If
                        If miu.gpi_3.exPack.destination = GroupFakeBus Then
                            miu.gpi_3.exPack.destination = NewFakeBus
                        End If
                        If miu.gpi_4.exPack.destination = GroupFakeBus Then
                            miu.gpi_4.exPack.destination = NewFakeBus
                        End If
                        If miu.gpi_5.exPack.destination = GroupFakeBus Then
                            miu.gpi_5.exPack.destination = NewFakeBus
                        End If
                        If miu.gpi_6.exPack.destination = GroupFakeBus Then
                            miu.gpi_6.exPack.destination = NewFakeBus
                        End If
                        If miu.gpi_7.exPack.destination = GroupFakeBus Then
                            miu.gpi_7.exPack.destination = NewFakeBus
                        End If
                        If miu.gpi_8.exPack.destination = GroupFakeBus Then
                            miu.gpi_8.exPack.destination = NewFakeBus
                        End If
                    End If
                End If
                Dim mius = plant.get_miu
                Dim miu_gpi1 = miu.Get_GPI(0)
                Dim miu_gpi2 = miu.Get_GPI(1)
                Dim miu_gpi3 = miu.Get_GPI(2)
                Dim miu_gpi4 = miu.Get_GPI(3)
                Dim miu_gpi5 = miu.Get_GPI(4)
                Dim miu_gpi6 = miu.Get_GPI(5)
                Dim miu_gpi7 = miu.Get_GPI(6)
                Dim miu_gpi8 = miu.Get_GPI(7)

                ' Stored back with the same x:ecu:slot rule as zones: ECU 1 goes to the SLU slots,
                ' others to the matching ECU.
                slotINT = CInt(miu.bus.Split(":"c)(2))
                Dim ecuNumber = CInt(miu.bus.Split(":"c)(1))
                If ecuNumber = 1 Then
                    plant.get_slu.slot.Remove(slotINT)
                    plant.get_slu.slot.Add(slotINT, miu)
                Else
                    Dim ecuForMiu = plant.get_lista_ecu.Where(Function(x) CDbl(x.Oid.Split(":"c)(1)) = ecuNumber).FirstOrDefault()

                    ecuForMiu.slot.Remove(slotINT)
                    Dim ecuForZacSlu = plant.get_lista_ecu.Where(Function(x) CDbl(x.Oid.Split(":"c)(1)) = ecuNumber).FirstOrDefault()
                    ecuForZacSlu.slot.Add(slotINT, miu)
                End If
                If Not hasReset Then
                    resetComponentsLog.Remove(key)
                End If
            Next
            ' Each keyboard's keys are rebuilt in order into containerKey and handed back through
            ' set_keys. Keys aimed at the old group are re-initialised on a non-master plant or
            ' retargeted and converted on the master; every other key only has its type and audio
            ' steps aligned with IsLoop for its own destination.
            For Each kb In listOfKbd
                Dim key As String = "Keyboard " & kb.name & " - " & kb.Oid
                Dim keyCount As Integer = 0
                If Not resetComponentsLog.ContainsKey(key) Then resetComponentsLog(key) = New List(Of String)
                ' A keyboard without a key list keeps its empty log entry, which the summary skips
                ' because the list is empty.
                If kb.get_keys() Is Nothing Then Continue For
                Dim containerKey = New List(Of Keyboards.tKey)
                Dim posCont = 1

                ' Key names use the part of the bus id after its dot, or the whole id when there
                ' is none: bus id 2.7 and the third key give Key 7.3, since posCont counts from 1.
                Dim tId As String = kb.get_busid.ToString
                Dim idFakebus As String
                If tId.Contains(".") Then
                    idFakebus = tId.Split("."c)(1)
                Else
                    idFakebus = tId
                End If
                For Each k As Keyboards.tKey In kb.get_keys()
                    Dim gpiNameKey As String = "Key " & idFakebus & "." & posCont.ToString
                    ' Non-master reset: the pack is rebuilt as an empty sound packet named Key
                    ' id.pos, and the key is still appended so the keyboard keeps its full length.
                    If k.exPACK.destination = GroupFakeBus AndAlso Not isMaster Then
                        k.exPACK.init_pack(header.PackType.SOUND_PACKET, False, False, True, gpiNameKey)
                        containerKey.Add(k)
                        resetComponentsLog(key).Add("Key " & posCont)
                        keyCount += 1
                    ElseIf (k.exPACK.destination = GroupFakeBus) Then
                        If isMaster Then
                            k.exPACK.destination = NewFakeBus
                            ' Moving a microphone key into the loop turns it into an ETH key with
                            ' ONOFF mode, its MIC steps into ETH and its WAVE_FILE steps into
                            ' CMD_WAV_FILE.
                            If IsLoop(k.exPACK.destination, plant.Id) AndAlso k.type = header.KeyType.MIC_KEY Then
                                k.type = header.KeyType.ETH_KEY
                                k.exPACK.ex_mode = If(k.type = header.KeyType.MIC_KEY, "PTT", "ONOFF")
                                If (k.exPACK.payload.seq(0).type = header.AudioType.MIC) Then
                                    Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(0)
                                    If info.type = header.AudioType.MIC Then info.type = header.AudioType.ETH
                                    k.exPACK.payload.seq(0) = info
                                End If
                                If (k.exPACK.payload.seq(1).type = header.AudioType.MIC) Then
                                    Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(1)
                                    If info.type = header.AudioType.MIC Then info.type = header.AudioType.ETH
                                    k.exPACK.payload.seq(1) = info
                                End If
                                If (k.exPACK.payload.seq(2).type = header.AudioType.MIC) Then
                                    Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(2)
                                    If info.type = header.AudioType.MIC Then info.type = header.AudioType.ETH
                                    k.exPACK.payload.seq(2) = info
                                End If
                                If (k.exPACK.payload.seq(0).type = header.AudioType.WAVE_FILE) Then
                                    Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(0)
                                    If info.type = header.AudioType.WAVE_FILE Then info.type = header.AudioType.CMD_WAV_FILE
                                    k.exPACK.payload.seq(0) = info
                                End If
                                If (k.exPACK.payload.seq(1).type = header.AudioType.WAVE_FILE) Then
                                    Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(1)
                                    If info.type = header.AudioType.WAVE_FILE Then info.type = header.AudioType.CMD_WAV_FILE
                                    k.exPACK.payload.seq(1) = info
                                End If
                                If (k.exPACK.payload.seq(2).type = header.AudioType.WAVE_FILE) Then
                                    Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(2)
                                    If info.type = header.AudioType.WAVE_FILE Then info.type = header.AudioType.CMD_WAV_FILE
                                    k.exPACK.payload.seq(2) = info
                                End If
                            ElseIf Not IsLoop(k.exPACK.destination, plant.Id) AndAlso k.type = header.KeyType.ETH_KEY Then
                                k.type = header.KeyType.MIC_KEY
                                k.exPACK.ex_mode = If(k.type = header.KeyType.MIC_KEY, "PTT", "ONOFF")
                                If (k.exPACK.payload.seq(0).type = header.AudioType.ETH AndAlso k.exPACK.payload.seq(0).info = "MIC") Then
                                    Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(0)
                                    If info.type = header.AudioType.ETH Then info.type = header.AudioType.MIC
                                    k.exPACK.payload.seq(0) = info
                                End If
                                If (k.exPACK.payload.seq(1).type = header.AudioType.ETH AndAlso k.exPACK.payload.seq(1).info = "MIC") Then
                                    Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(1)
                                    If info.type = header.AudioType.ETH Then info.type = header.AudioType.MIC
                                    k.exPACK.payload.seq(1) = info
                                End If
                                If (k.exPACK.payload.seq(2).type = header.AudioType.ETH AndAlso k.exPACK.payload.seq(2).info = "MIC") Then
                                    Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(2)
                                    If info.type = header.AudioType.ETH Then info.type = header.AudioType.MIC
                                    k.exPACK.payload.seq(2) = info
                                End If
                                If (k.exPACK.payload.seq(0).type = header.AudioType.CMD_WAV_FILE) Then
                                    Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(0)
                                    If info.type = header.AudioType.CMD_WAV_FILE Then info.type = header.AudioType.WAVE_FILE
                                    k.exPACK.payload.seq(0) = info
                                End If
                                If (k.exPACK.payload.seq(1).type = header.AudioType.CMD_WAV_FILE) Then
                                    Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(1)
                                    If info.type = header.AudioType.CMD_WAV_FILE Then info.type = header.AudioType.WAVE_FILE
                                    k.exPACK.payload.seq(1) = info
                                End If
                                If (k.exPACK.payload.seq(2).type = header.AudioType.CMD_WAV_FILE) Then
                                    Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(2)
                                    If info.type = header.AudioType.CMD_WAV_FILE Then info.type = header.AudioType.WAVE_FILE
                                    k.exPACK.payload.seq(2) = info
                                End If
                            End If

                            ' Message keys become command keys inside the loop and message keys
                            ' again outside it, converting their wave steps the same way. The type
                            ' changes above are already applied, so a key just turned from MIC_KEY
                            ' into ETH_KEY is not matched here.
                            If (IsLoop(k.exPACK.destination, plant.Id)) AndAlso k.type = header.KeyType.MESSAGE_KEY Then
                                k.type = header.KeyType.CMD_KEY
                                If (k.exPACK.payload.seq(0).type = header.AudioType.WAVE_FILE) Then
                                    Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(0)
                                    If info.type = header.AudioType.WAVE_FILE Then info.type = header.AudioType.CMD_WAV_FILE
                                    k.exPACK.payload.seq(0) = info
                                End If
                                If (k.exPACK.payload.seq(1).type = header.AudioType.WAVE_FILE) Then
                                    Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(1)
                                    If info.type = header.AudioType.WAVE_FILE Then info.type = header.AudioType.CMD_WAV_FILE
                                    k.exPACK.payload.seq(1) = info
                                End If
                                If (k.exPACK.payload.seq(2).type = header.AudioType.WAVE_FILE) Then
                                    Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(2)
                                    If info.type = header.AudioType.WAVE_FILE Then info.type = header.AudioType.CMD_WAV_FILE
                                    k.exPACK.payload.seq(2) = info
                                End If
                            ElseIf Not IsLoop(k.exPACK.destination, plant.Id) AndAlso k.type = header.KeyType.CMD_KEY Then
                                k.type = header.KeyType.MESSAGE_KEY
                                If (k.exPACK.payload.seq(0).type = header.AudioType.CMD_WAV_FILE) Then
                                    Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(0)
                                    If info.type = header.AudioType.CMD_WAV_FILE Then info.type = header.AudioType.WAVE_FILE
                                    k.exPACK.payload.seq(0) = info
                                End If
                                If (k.exPACK.payload.seq(1).type = header.AudioType.CMD_WAV_FILE) Then
                                    Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(1)
                                    If info.type = header.AudioType.CMD_WAV_FILE Then info.type = header.AudioType.WAVE_FILE
                                    k.exPACK.payload.seq(1) = info
                                End If
                                If (k.exPACK.payload.seq(2).type = header.AudioType.CMD_WAV_FILE) Then
                                    Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(2)
                                    If info.type = header.AudioType.CMD_WAV_FILE Then info.type = header.AudioType.WAVE_FILE
                                    k.exPACK.payload.seq(2) = info
                                End If

                            End If

                            ' Alarm keys keep their type; inside the loop their mode is set to
                            ' ONOFF and their MIC and wave steps are converted, outside it ETH
                            ' steps with info MIC and command wave steps are restored.
                            If (IsLoop(k.exPACK.destination, plant.Id)) AndAlso k.type = header.KeyType.ALARM_KEY Then
                                k.exPACK.ex_mode = If(k.type = header.KeyType.MIC_KEY, "PTT", "ONOFF")
                                If (k.exPACK.payload.seq(0).type = header.AudioType.MIC) Then
                                    Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(0)
                                    If info.type = header.AudioType.MIC Then info.type = header.AudioType.ETH
                                    k.exPACK.payload.seq(0) = info
                                End If
                                If (k.exPACK.payload.seq(1).type = header.AudioType.MIC) Then
                                    Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(1)
                                    If info.type = header.AudioType.MIC Then info.type = header.AudioType.ETH
                                    k.exPACK.payload.seq(1) = info
                                End If
                                If (k.exPACK.payload.seq(2).type = header.AudioType.MIC) Then
                                    Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(2)
                                    If info.type = header.AudioType.MIC Then info.type = header.AudioType.ETH
                                    k.exPACK.payload.seq(2) = info
                                End If
                                If (k.exPACK.payload.seq(0).type = header.AudioType.WAVE_FILE) Then
                                    Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(0)
                                    If info.type = header.AudioType.WAVE_FILE Then info.type = header.AudioType.CMD_WAV_FILE
                                    k.exPACK.payload.seq(0) = info
                                End If
                                If (k.exPACK.payload.seq(1).type = header.AudioType.WAVE_FILE) Then
                                    Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(1)
                                    If info.type = header.AudioType.WAVE_FILE Then info.type = header.AudioType.CMD_WAV_FILE
                                    k.exPACK.payload.seq(1) = info
                                End If
                                If (k.exPACK.payload.seq(2).type = header.AudioType.WAVE_FILE) Then
                                    Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(2)
                                    If info.type = header.AudioType.WAVE_FILE Then info.type = header.AudioType.CMD_WAV_FILE
                                    k.exPACK.payload.seq(2) = info
                                End If
                            ElseIf Not IsLoop(k.exPACK.destination, plant.Id) AndAlso k.type = header.KeyType.ALARM_KEY Then
                                If (k.exPACK.payload.seq(0).type = header.AudioType.ETH AndAlso k.exPACK.payload.seq(0).info = "MIC") Then
                                    Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(0)
                                    If info.type = header.AudioType.ETH Then info.type = header.AudioType.MIC
                                    k.exPACK.payload.seq(0) = info
                                End If
                                If (k.exPACK.payload.seq(1).type = header.AudioType.ETH AndAlso k.exPACK.payload.seq(1).info = "MIC") Then
                                    Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(1)
                                    If info.type = header.AudioType.ETH Then info.type = header.AudioType.MIC
                                    k.exPACK.payload.seq(1) = info
                                End If
                                If (k.exPACK.payload.seq(2).type = header.AudioType.ETH AndAlso k.exPACK.payload.seq(2).info = "MIC") Then
                                    Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(2)
                                    If info.type = header.AudioType.ETH Then info.type = header.AudioType.MIC
                                    k.exPACK.payload.seq(2) = info
                                End If
                                If (k.exPACK.payload.seq(0).type = header.AudioType.CMD_WAV_FILE) Then
                                    Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(0)
                                    If info.type = header.AudioType.CMD_WAV_FILE Then info.type = header.AudioType.WAVE_FILE
                                    k.exPACK.payload.seq(0) = info
                                End If
                                If (k.exPACK.payload.seq(1).type = header.AudioType.CMD_WAV_FILE) Then
                                    Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(1)
                                    If info.type = header.AudioType.CMD_WAV_FILE Then info.type = header.AudioType.WAVE_FILE
                                    k.exPACK.payload.seq(1) = info
                                End If
                                If (k.exPACK.payload.seq(2).type = header.AudioType.CMD_WAV_FILE) Then
                                    Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(2)
                                    If info.type = header.AudioType.CMD_WAV_FILE Then info.type = header.AudioType.WAVE_FILE
                                    k.exPACK.payload.seq(2) = info
                                End If

                            End If
                            ' Appended once on this path; together with the reset path and the
                            ' path below, every key enters containerKey exactly once.
                            containerKey.Add(k)
                        End If
                    Else
                        ' Keys not aimed at the old group keep their destination but are aligned
                        ' with IsLoop for it. On this path a MIC key moved into the loop converts
                        ' only its MIC steps, and an alarm key in the loop converts only its wave
                        ' steps.
                        If (IsLoop(k.exPACK.destination, plant.Id)) AndAlso k.type = header.KeyType.MIC_KEY Then
                            k.type = header.KeyType.ETH_KEY
                            k.exPACK.ex_mode = If(k.type = header.KeyType.MIC_KEY, "PTT", "ONOFF")
                            If (k.exPACK.payload.seq(0).type = header.AudioType.MIC) Then
                                Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(0)
                                If info.type = header.AudioType.MIC Then info.type = header.AudioType.ETH
                                k.exPACK.payload.seq(0) = info
                            End If
                            If (k.exPACK.payload.seq(1).type = header.AudioType.MIC) Then
                                Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(1)
                                If info.type = header.AudioType.MIC Then info.type = header.AudioType.ETH
                                k.exPACK.payload.seq(1) = info
                            End If
                            If (k.exPACK.payload.seq(2).type = header.AudioType.MIC) Then
                                Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(2)
                                If info.type = header.AudioType.MIC Then info.type = header.AudioType.ETH
                                k.exPACK.payload.seq(2) = info
                            End If

                        ElseIf Not IsLoop(k.exPACK.destination, plant.Id) AndAlso k.type = header.KeyType.ETH_KEY Then
                            k.type = header.KeyType.MIC_KEY
                            k.exPACK.ex_mode = If(k.type = header.KeyType.MIC_KEY, "PTT", "ONOFF")
                            If (k.exPACK.payload.seq(0).type = header.AudioType.ETH AndAlso k.exPACK.payload.seq(0).info = "MIC") Then
                                Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(0)
                                If info.type = header.AudioType.ETH Then info.type = header.AudioType.MIC
                                k.exPACK.payload.seq(0) = info
                            End If
                            If (k.exPACK.payload.seq(1).type = header.AudioType.ETH AndAlso k.exPACK.payload.seq(1).info = "MIC") Then
                                Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(1)
                                If info.type = header.AudioType.ETH Then info.type = header.AudioType.MIC
                                k.exPACK.payload.seq(1) = info
                            End If
                            If (k.exPACK.payload.seq(2).type = header.AudioType.ETH AndAlso k.exPACK.payload.seq(2).info = "MIC") Then
                                Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(2)
                                If info.type = header.AudioType.ETH Then info.type = header.AudioType.MIC
                                k.exPACK.payload.seq(2) = info
                            End If

                        End If

                        If (IsLoop(k.exPACK.destination, plant.Id)) AndAlso k.type = header.KeyType.MESSAGE_KEY Then
                            k.type = header.KeyType.CMD_KEY
                            If (k.exPACK.payload.seq(0).type = header.AudioType.WAVE_FILE) Then
                                Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(0)
                                If info.type = header.AudioType.WAVE_FILE Then info.type = header.AudioType.CMD_WAV_FILE
                                k.exPACK.payload.seq(0) = info
                            End If
                            If (k.exPACK.payload.seq(1).type = header.AudioType.WAVE_FILE) Then
                                Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(1)
                                If info.type = header.AudioType.WAVE_FILE Then info.type = header.AudioType.CMD_WAV_FILE
                                k.exPACK.payload.seq(1) = info
                            End If
                            If (k.exPACK.payload.seq(2).type = header.AudioType.WAVE_FILE) Then
                                Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(2)
                                If info.type = header.AudioType.WAVE_FILE Then info.type = header.AudioType.CMD_WAV_FILE
                                k.exPACK.payload.seq(2) = info
                            End If
                        ElseIf Not IsLoop(k.exPACK.destination, plant.Id) AndAlso k.type = header.KeyType.CMD_KEY Then
                            k.type = header.KeyType.MESSAGE_KEY
                            If (k.exPACK.payload.seq(0).type = header.AudioType.CMD_WAV_FILE) Then
                                Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(0)
                                If info.type = header.AudioType.CMD_WAV_FILE Then info.type = header.AudioType.WAVE_FILE
                                k.exPACK.payload.seq(0) = info
                            End If
                            If (k.exPACK.payload.seq(1).type = header.AudioType.CMD_WAV_FILE) Then
                                Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(1)
                                If info.type = header.AudioType.CMD_WAV_FILE Then info.type = header.AudioType.WAVE_FILE
                                k.exPACK.payload.seq(1) = info
                            End If
                            If (k.exPACK.payload.seq(2).type = header.AudioType.CMD_WAV_FILE) Then
                                Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(2)
                                If info.type = header.AudioType.CMD_WAV_FILE Then info.type = header.AudioType.WAVE_FILE
                                k.exPACK.payload.seq(2) = info
                            End If

                        End If

                        If (IsLoop(k.exPACK.destination, plant.Id)) AndAlso k.type = header.KeyType.ALARM_KEY Then

                            If (k.exPACK.payload.seq(0).type = header.AudioType.WAVE_FILE) Then
                                Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(0)
                                If info.type = header.AudioType.WAVE_FILE Then info.type = header.AudioType.CMD_WAV_FILE
                                k.exPACK.payload.seq(0) = info
                            End If
                            If (k.exPACK.payload.seq(1).type = header.AudioType.WAVE_FILE) Then
                                Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(1)
                                If info.type = header.AudioType.WAVE_FILE Then info.type = header.AudioType.CMD_WAV_FILE
                                k.exPACK.payload.seq(1) = info
                            End If
                            If (k.exPACK.payload.seq(2).type = header.AudioType.WAVE_FILE) Then
                                Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(2)
                                If info.type = header.AudioType.WAVE_FILE Then info.type = header.AudioType.CMD_WAV_FILE
                                k.exPACK.payload.seq(2) = info
                            End If
                        ElseIf Not IsLoop(k.exPACK.destination, plant.Id) AndAlso k.type = header.KeyType.ALARM_KEY Then
                            If (k.exPACK.payload.seq(0).type = header.AudioType.ETH AndAlso k.exPACK.payload.seq(0).info = "MIC") Then
                                Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(0)
                                If info.type = header.AudioType.ETH Then info.type = header.AudioType.MIC
                                k.exPACK.payload.seq(0) = info
                            End If
                            If (k.exPACK.payload.seq(1).type = header.AudioType.ETH AndAlso k.exPACK.payload.seq(1).info = "MIC") Then
                                Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(1)
                                If info.type = header.AudioType.ETH Then info.type = header.AudioType.MIC
                                k.exPACK.payload.seq(1) = info
                            End If
                            If (k.exPACK.payload.seq(2).type = header.AudioType.ETH AndAlso k.exPACK.payload.seq(2).info = "MIC") Then
                                Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(2)
                                If info.type = header.AudioType.ETH Then info.type = header.AudioType.MIC
                                k.exPACK.payload.seq(2) = info
                            End If
                            If (k.exPACK.payload.seq(0).type = header.AudioType.CMD_WAV_FILE) Then
                                Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(0)
                                If info.type = header.AudioType.CMD_WAV_FILE Then info.type = header.AudioType.WAVE_FILE
                                k.exPACK.payload.seq(0) = info
                            End If
                            If (k.exPACK.payload.seq(1).type = header.AudioType.CMD_WAV_FILE) Then
                                Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(1)
                                If info.type = header.AudioType.CMD_WAV_FILE Then info.type = header.AudioType.WAVE_FILE
                                k.exPACK.payload.seq(1) = info
                            End If
                            If (k.exPACK.payload.seq(2).type = header.AudioType.CMD_WAV_FILE) Then
                                Dim info As exec_pack.audioInfo = k.exPACK.payload.seq(2)
                                If info.type = header.AudioType.CMD_WAV_FILE Then info.type = header.AudioType.WAVE_FILE
                                k.exPACK.payload.seq(2) = info
                            End If
                        End If
                        containerKey.Add(k)
                    End If

                    posCont += 1
                Next
                ' Replaces the keyboard's keys with the rebuilt list, in the original order.
                kb.set_keys(containerKey)
            Next

            ' The SLU's two contact inputs follow the zone rules: reset and logged as GPI 0 or GPI
            ' 1 on a non-master plant, retargeted on the master, then converted with
            ' UpdateAudioTypeByLoop.
            Dim slu = plant.get_slu
            Dim sluKey As String = "Matrix " & slu.name & " - " & slu.oid
            Dim hasSluReset As Boolean = False

            If Not resetComponentsLog.ContainsKey(sluKey) Then resetComponentsLog(sluKey) = New List(Of String)

            ' The reset branch applies only on non-master plants; on the master the ElseIf
            ' retargets the input instead.
            If (slu.ContactInput1.exPack.destination = GroupFakeBus) AndAlso Not isMaster Then
                slu.ContactInput1.init_gpi(header.PackType.SOUND_PACKET, False)
                hasSluReset = True
                resetComponentsLog(sluKey).Add("GPI 0")

            ElseIf slu.ContactInput1.exPack.destination = GroupFakeBus Then
                If (isMaster) Then
                    slu.ContactInput1.exPack.destination = NewFakeBus
                End If
            End If
            If (slu.ContactInput2.exPack.destination = GroupFakeBus) AndAlso Not isMaster Then
                slu.ContactInput2.init_gpi(header.PackType.SOUND_PACKET, False)
                resetComponentsLog(sluKey).Add("GPI 1")
                hasSluReset = True

            ElseIf slu.ContactInput2.exPack.destination = GroupFakeBus Then
                If (isMaster) Then
                    slu.ContactInput2.exPack.destination = NewFakeBus
                End If
            End If

            If Not hasSluReset Then
                resetComponentsLog.Remove(sluKey)
            End If

            UpdateAudioTypeByLoop(slu.ContactInput1, IsLoop(slu.ContactInput1.exPack.destination, plant.Id))
            UpdateAudioTypeByLoop(slu.ContactInput2, IsLoop(slu.ContactInput2.exPack.destination, plant.Id))

            ' The changed SLU is stored back in the plant and then passed to ProjMan.UpdateEv6z
            ' with the plant id.
            plant.SetSlu(slu)

            ProjMan.UpdateEv6z(plant.get_slu, plant.Id)
            ' The summary appears only on non-master plants and lists only entries with at least
            ' one reset item; the group name in its heading is looked up by the old fakebus.
            If Not isMaster AndAlso resetComponentsLog.Count > 0 Then

                Dim sb As String = "Components reset in " & plant.GetName & " after changing group" &
                               ProjMan.get_user_groups.
                               Where(Function(g) g.fakebus = GroupFakeBus).
                               FirstOrDefault().name & " from local to loop, " & vbCrLf & vbCrLf
                Dim hasReset As Boolean = False
                For Each kvp As KeyValuePair(Of String, List(Of String)) In resetComponentsLog
                    If kvp.Value.Count <> 0 Then
                        sb &= kvp.Key & " : " & String.Join(", ", kvp.Value) & vbCrLf
                        hasReset = True
                    End If
                Next
                If hasReset = True Then
                    FlyoutMessageHelper.Show("Components Reset", sb, FlyoutMessageHelper.FlyoutMessageType.OK)

                End If
            End If
        Catch ex As Exception
            LoggerHelper.LogError("An error occurred: " & ex.Message)
            FlyoutMessageHelper.Show("Error", "An error occurred while updating zone keyboard and matrix after group changing type  : " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the caller's lists from plant plantId and returns an empty Hashtable. Zones and MIUs
    ''' pass through a test on their inputs' ENABLE values; a keyboard is appended once for every
    ''' key whose type is not NONE, so a keyboard with three such keys appears three times. The
    ''' lists must already exist, since items are added to them.
    ''' </summary>
    Public Function getlistExecPack(plantId As Integer, ByRef listOfZones As List(Of ZacModule.ZacZone), ByRef listOfKbd As List(Of Keyboards.Keyboard), ByRef listOfMiu As List(Of MiuModule.MiuBus)) As Hashtable
        Dim res As New Hashtable

        Dim plant As plant.tPLANT = ProjMan.get_plant(plantId)
        For Each z As ZacModule.ZacZone In plant.get_all_zacs
            If z.ContactInput1.ENABLE Or z.ContactInput2.ENABLE = header.GPIEN.ENABLED Then listOfZones.Add(z)

        Next

        For Each z As MiuModule.MiuBus In ProjMan.get_plant(plantId).get_miu
            If z.gpi_1.ENABLE Or z.gpi_2.ENABLE Or z.gpi_3.ENABLE Or
               z.gpi_4.ENABLE Or z.gpi_5.ENABLE Or z.gpi_6.ENABLE = header.GPIEN.ENABLED Or z.gpi_7.ENABLE Or z.gpi_8.ENABLE Then
                listOfMiu.Add(z)
            End If
        Next
        For Each kb As Keyboards.Keyboard In ProjMan.get_plant(plantId).get_tastiere
            For i = 0 To kb.get_keys.Count - 1
                Dim key As Keyboards.tKey = kb.get_keys(i)
                If key.get_key_type <> header.KeyType.NONE Then
                    listOfKbd.Add(kb)
                End If
            Next
        Next
        Return res
    End Function

#End Region

#Region "determina la possibilita' di rimuovere il modulo"
    ''' <summary>
    ''' Asks for confirmation and then removes the module in slot slotINT when allowed, returning
    ''' True only when it was removed. A zone is removed only when CheckUsedDestination finds its
    ''' Oid unused; otherwise an alert lists the uses, worded by whether the master plant uses it.
    ''' SAC and MCM modules are removed without checks, an MIU is kept with an alert while
    ''' used_out_mask is set, and an empty slot or other module type leaves the slot unchanged and
    ''' returns False.
    ''' </summary>
    Public Function DeleteSLOT(
            ByVal slotINT As Integer,
            ByRef slot As System.Collections.Hashtable, ByRef plantId As Integer) As Boolean
        Dim retVal As Boolean = False
        Dim check = FlyoutMessageHelper.Show(Localize("module Cancelling"), Localize("Do you really want to remove the selected module?"), FlyoutMessageHelper.FlyoutMessageType.YesAndNot)
        If check = Windows.Forms.DialogResult.Yes Then
            If TypeOf slot.Item(slotINT) Is ZacModule.ZacZone Then
                Dim canBeRemoved As Boolean = False
                Dim isUsedInMaster As Boolean = False
                Dim isUsedInLoop As Boolean = False
                Dim UsedByMatserPlant As Boolean = False
                Dim v As ZacModule.ZacZone = slot.Item(slotINT)
                ' UsedByMatserPlant is filled ByRef by the usage check and decides which alert
                ' text is shown below.
                Dim ud As Types.UsedDestinations = CheckUsedDestination(plantId, v.Oid, UsedByMatserPlant)
                If ud.isUsed = True Then
                    retVal = False
                    isUsedInMaster = True
                    isUsedInLoop = False
                Else
                    isUsedInMaster = False
                    isUsedInLoop = False
                    retVal = True
                End If
                If retVal Then
                    slot.Remove(slotINT) : retVal = True
                Else
                    retVal = False
                    If UsedByMatserPlant Then
                        If isUsedInMaster And Not isUsedInLoop Then
                            AlertHelper.Show("Error", Localize("Impossible to remove the selected module. It's in use in  master plant ") & ": " & ud.get_text(), True, False)
                        End If
                        If Not isUsedInMaster And isUsedInLoop Then
                            AlertHelper.Show("Error", Localize("Impossible to remove the selected module! It's used by some loop group in  master plant"), True, False)
                        End If
                        If isUsedInMaster And isUsedInLoop Then
                            AlertHelper.Show("Error", Localize("Impossible to remove the selected module. It's in use by") & ": " & ud.get_text() & Localize("and by loop group in  master plant"), True, False)
                        End If
                    Else
                        If isUsedInMaster And Not isUsedInLoop Then
                            AlertHelper.Show("Error", Localize("Impossible to remove the selected module. It's in use by") & ": " & ud.get_text(), True, False)
                        End If
                        If Not isUsedInMaster And isUsedInLoop Then
                            AlertHelper.Show("Error", Localize("Impossible to remove the selected module! It's used by some loop group"), True, False)
                        End If
                        If isUsedInMaster And isUsedInLoop Then
                            AlertHelper.Show("Error", Localize("Impossible to remove the selected module. It's in use by") & ": " & ud.get_text() & Localize(" and by loop groups"), True, False)
                        End If
                    End If

                End If
            ElseIf TypeOf slot.Item(slotINT) Is SacModule.SacBusData Then

                slot.Remove(slotINT) : retVal = True
            ElseIf TypeOf slot.Item(slotINT) Is MmlModule.MmlBus Then

                slot.Remove(slotINT) : retVal = True
            ElseIf TypeOf slot.Item(slotINT) Is MiuModule.MiuBus Then
                If CType(slot(slotINT), MiuModule.MiuBus).used_out_mask Then
                    retVal = False
                    AlertHelper.Show("error", Localize("Impossible to remove the selected module. Output used"), True, False)
                Else
                    slot.Remove(slotINT) : retVal = True
                End If
            End If
        Else
            ' Any answer other than Yes returns False without touching the slot.
            retVal = False
        End If
        Return retVal
    End Function
#End Region

    ''' <summary>
    ''' Returns the slot key whose module has bus or fakeBus equal to busId, checking zone, SAC, MCM
    ''' and MIU entries. No match returns 0; when several entries match, the one enumerated last
    ''' wins, and Hashtable enumeration follows no set order.
    ''' </summary>
    Function GetZoneKey(slot As Hashtable, busId As String) As Integer
        Dim res As Integer
        For Each itm In slot
            Dim de As DictionaryEntry = CType(itm, DictionaryEntry)
            If TypeOf de.Value Is ZacModule.ZacZone Then
                If CType(de.Value, ZacModule.ZacZone).bus = busId Then res = CInt(de.Key)
            ElseIf TypeOf de.Value Is SacModule.SacBusData Then
                If CType(de.Value, SacModule.SacBusData).fakeBus = busId Then res = CInt(de.Key)
            ElseIf TypeOf de.Value Is MmlModule.MmlBus Then
                If CType(de.Value, MmlModule.MmlBus).fakeBus = busId Then res = CInt(de.Key)
            ElseIf TypeOf de.Value Is MiuModule.MiuBus Then
                If CType(de.Value, MiuModule.MiuBus).bus = busId Then res = CInt(de.Key)
            End If
        Next
        Return res
    End Function

    ''' <summary>
    ''' Builds the HTML report: project name, author and date as dd/MM/yyyy, then one table per
    ''' plant listing SLU, zones, MCM modules, ECUs and keyboards, then tables for used address-book
    ''' entries and for user groups. Tables come from the HTML_TABLE, HTML_TABLE_TITLE and
    ''' HTML_TABLE_ELEMENT resources, whose $TABLE_TITLE, $TABLE_ELEMENTS and $COL1 to $COL3
    ''' placeholders are filled with StringBuilder.Replace.
    ''' </summary>
    Public ReadOnly Property BuildReportHtml As String
        Get
            Dim html As New Text.StringBuilder()
            html.Append($"<p><b>{Localize("Project Report")} {ProjMan.get_project_info().projname}</b></p>")
            html.Append("<div style='margin-bottom:15px;'>")
            html.AppendFormat("<p><b>{0}:</b> {1}</p>", Localize("Name"), ProjMan.get_project_info().projname)
            html.AppendFormat("<p><b>{0}:</b> {1}</p>", Localize("Author"), ProjMan.get_project_info().projauth)
            html.AppendFormat("<p><b>{0}:</b> {1:dd/MM/yyyy}</p>", Localize("Date"), ProjMan.get_project_info().projdate)
            html.Append("</div>")

            For Each plant In ProjMan.get_plant_list()
                html.Append($"<p><b>{Localize("Plant Report")} {plant.GetName}</b></p>")
                Dim tableReport As New Text.StringBuilder()
                tableReport.Append(My.Resources.HTML_TABLE)
                Dim borderTitle As New Text.StringBuilder()
                Dim cellsTitle As New Text.StringBuilder()
                borderTitle.Append(My.Resources.HTML_TABLE_TITLE)
                borderTitle.Replace("$COL1", Localize("Quantity"))
                borderTitle.Replace("$COL2", Localize("Element"))
                borderTitle.Replace("$COL3", Localize("Description"))
                ' Rows are appended to cellsTitle and Replace runs over the whole builder; this
                ' works because each earlier row already has its placeholders filled, so only the
                ' newest row changes. Every appended row needs all three columns replaced before
                ' the next Append.
                cellsTitle.Append(My.Resources.HTML_TABLE_ELEMENT)
                cellsTitle.Replace("$COL1", "1")
                ' The SLU row's part code depends on the software type.
                If AppConfiguration.LoadSoftwareType() = SoftwareType.Max Then
                    cellsTitle.Replace("$COL2", "49MM1000.3.2")
                Else

                    cellsTitle.Replace("$COL2", "EV6Z-VA")
                End If

                cellsTitle.Replace("$COL3", ProjMan.get_slu_description(plant.Id))
                cellsTitle.Append(My.Resources.HTML_TABLE_ELEMENT)
                ' The zone count row counts every SLU zone, while detail rows below are written
                ' only for types A and AB.
                cellsTitle.Replace("$COL1", plant.get_slu().get_zacs().Count.ToString())
                cellsTitle.Replace("$COL2", "Zone module")
                cellsTitle.Replace("$COL3", "")
                Dim sortedZacsSlu = plant.get_slu().get_zacs()
                ' Zones are listed in reverse of the order get_zacs returns.
                sortedZacsSlu.Reverse()
                For Each slotZAC As ZacModule.ZacZone In sortedZacsSlu
                    If slotZAC.tipo_zac = "A" Then
                        cellsTitle.Append(My.Resources.HTML_TABLE_ELEMENT)
                        cellsTitle.Replace("$COL1", "")
                        cellsTitle.Replace("$COL2", "MZA-VA")
                        cellsTitle.Replace("$COL3", slotZAC.get_description(plant.Id))
                    End If

                    If slotZAC.tipo_zac = "AB" Then
                        cellsTitle.Append(My.Resources.HTML_TABLE_ELEMENT)
                        cellsTitle.Replace("$COL1", "")
                        cellsTitle.Replace("$COL2", "MZAB-VA")
                        cellsTitle.Replace("$COL3", slotZAC.get_description(plant.Id))
                    End If

                Next
                ' MCM modules on the SLU get a count row and one row each only when at least one
                ' exists; the label depends on the software type.
                If plant.get_slu().get_mmls().Count > 0 Then
                    cellsTitle.Append(My.Resources.HTML_TABLE_ELEMENT)
                    cellsTitle.Replace("$COL1", plant.get_slu().get_mmls().Count.ToString())
                    cellsTitle.Replace("$COL2", "Music Control Modules")
                    cellsTitle.Replace("$COL3", "")
                    For Each slotMml As MmlModule.MmlBus In plant.get_slu().get_mmls()
                        cellsTitle.Append(My.Resources.HTML_TABLE_ELEMENT)
                        cellsTitle.Replace("$COL1", "")

                        If AppConfiguration.LoadSoftwareType() = SoftwareType.Max Then

                            cellsTitle.Replace("$COL2", "MCM_")
                        Else
                            cellsTitle.Replace("$COL2", "MCM-VA")
                        End If
                        cellsTitle.Replace("$COL3", slotMml.get_description())
                    Next

                End If

                For i = 0 To plant.get_lista_ecu().Count - 1
                    Dim ForConfECU As EcuModule.Ecu = plant.get_lista_ecu()(i)
                    cellsTitle.Append(My.Resources.HTML_TABLE_ELEMENT)
                    cellsTitle.Replace("$COL1", "1")
                    If AppConfiguration.LoadSoftwareType() = SoftwareType.Max Then
                        ' In the Max software type the ECU part code follows its zone count: 4, 8,
                        ' 2 with exactly one MIU entry, or 2; the two-zone MIU test comes before
                        ' the plain two-zone test, so it takes precedence.
                        If plant.get_lista_ecu()(i).zacs.Count = 4 Then
                            cellsTitle.Replace("$COL2", "49SM1000.2.4")
                        ElseIf plant.get_lista_ecu()(i).zacs.Count = 8 Then
                            cellsTitle.Replace("$COL2", "49SM1000.2.8")
                        ElseIf plant.get_lista_ecu()(i).zacs.Count = 2 AndAlso
                     plant.get_lista_ecu()(i).miusCount.Count = 1 Then
                            cellsTitle.Replace("$COL2", "49SMIO1000.2.2")
                        ElseIf plant.get_lista_ecu()(i).zacs.Count = 2 Then
                            cellsTitle.Replace("$COL2", "49SM1000.2.2")

                        End If

                    Else
                        cellsTitle.Replace("$COL2", "EV8Z-VA")
                    End If

                    cellsTitle.Replace("$COL3", ForConfECU.get_description())
                    cellsTitle.Append(My.Resources.HTML_TABLE_ELEMENT)
                    cellsTitle.Replace("$COL1", plant.get_lista_ecu()(i).zacs.Count.ToString())
                    cellsTitle.Replace("$COL2", "Zone module")
                    cellsTitle.Replace("$COL3", "")


                    ' ECU zones follow the same A and AB rule as SLU zones, in the order the ECU
                    ' holds them.
                    For Each slotZAC As ZacModule.ZacZone In plant.get_lista_ecu()(i).zacs
                        If slotZAC.tipo_zac = "A" Then
                            cellsTitle.Append(My.Resources.HTML_TABLE_ELEMENT)
                            cellsTitle.Replace("$COL1", "")
                            cellsTitle.Replace("$COL2", "MZA-VA")
                            cellsTitle.Replace("$COL3", slotZAC.get_description(plant.Id))
                        End If

                        If slotZAC.tipo_zac = "AB" Then
                            cellsTitle.Append(My.Resources.HTML_TABLE_ELEMENT)
                            cellsTitle.Replace("$COL1", "")
                            cellsTitle.Replace("$COL2", "MZAB-VA")
                            cellsTitle.Replace("$COL3", slotZAC.get_description(plant.Id))
                        End If

                    Next
                    If plant.get_lista_ecu()(i).mmls.Count > 0 Then
                        cellsTitle.Append(My.Resources.HTML_TABLE_ELEMENT)
                        cellsTitle.Replace("$COL1", plant.get_lista_ecu()(i).mmls.Count.ToString())
                        cellsTitle.Replace("$COL2", "Music Control Modules")
                        cellsTitle.Replace("$COL3", "")
                        For Each slotMml As MmlModule.MmlBus In plant.get_lista_ecu()(i).mmls
                            cellsTitle.Append(My.Resources.HTML_TABLE_ELEMENT)
                            cellsTitle.Replace("$COL1", "")
                            If AppConfiguration.LoadSoftwareType() = SoftwareType.Max Then
                                ' Max MCM names: fakeBus parts are joined by underscores with the
                                ' last part lowered by one and kept at 0 or above. Example: 0:2:4
                                ' gives MCM_0_2_3 and 0:2:0 gives MCM_0_2_0.
                                Dim busIdParts = slotMml.fakeBus.Split(":"c)
                                If busIdParts.Length > 0 Then
                                    Dim index As Integer = busIdParts.Length - 1
                                    Dim numberPart As String = busIdParts(index)

                                    Dim number As Integer
                                    If Integer.TryParse(numberPart, number) Then
                                        busIdParts(index) = Math.Max(0, number - 1).ToString()
                                    End If
                                End If
                                Dim busId As String = String.Join("_", busIdParts)
                                Dim mcmName = "MCM_" & busId
                                cellsTitle.Replace("$COL2", mcmName)
                            Else
                                cellsTitle.Replace("$COL2", Localize("MCM-VA"))

                            End If

                            cellsTitle.Replace("$COL3", slotMml.get_description())
                        Next
                    End If
                Next

                Dim plantKeyboards = plant.get_tastiere()
                Dim kbdOneKey As New List(Of Keyboards.Keyboard)
                Dim kbdSevenKeys As New List(Of Keyboards.Keyboard)
                Dim kbdBmd As New List(Of Keyboards.Keyboard)
                Dim kbdVvf As New List(Of Keyboards.Keyboard)
                ' Keyboards are grouped by type so each group gets a count row followed by one row
                ' per keyboard; types other than these four are not listed.
                For Each k In plantKeyboards
                    Select Case k.type
                        Case header.KbdType.KBD1
                            kbdOneKey.Add(k)
                        Case header.KbdType.KBVVF
                            kbdVvf.Add(k)
                        Case header.KbdType.KBD6
                            kbdSevenKeys.Add(k)
                        Case header.KbdType.KBDD
                            kbdBmd.Add(k)
                    End Select
                Next

                If kbdOneKey.Count > 0 Then
                    cellsTitle.Append(My.Resources.HTML_TABLE_ELEMENT)
                    cellsTitle.Replace("$COL1", kbdOneKey.Count.ToString())
                    cellsTitle.Replace("$COL2", "Keyboards 1 Key")
                    cellsTitle.Replace("$COL3", "")
                    For Each k1 In kbdOneKey
                        cellsTitle.Append(My.Resources.HTML_TABLE_ELEMENT)
                        cellsTitle.Replace("$COL1", "")
                        cellsTitle.Replace("$COL2", Localize("BM1T-VA"))
                        cellsTitle.Replace("$COL3", k1.get_description(plant.Id))
                    Next

                End If
                If kbdSevenKeys.Count > 0 Then
                    cellsTitle.Append(My.Resources.HTML_TABLE_ELEMENT)
                    cellsTitle.Replace("$COL1", kbdSevenKeys.Count.ToString())
                    cellsTitle.Replace("$COL2", "Keyboards 7 Keys")
                    cellsTitle.Replace("$COL3", "")
                    For Each k1 In kbdSevenKeys
                        cellsTitle.Append(My.Resources.HTML_TABLE_ELEMENT)
                        cellsTitle.Replace("$COL1", "")
                        cellsTitle.Replace("$COL2", Localize("BM7T-VA"))
                        cellsTitle.Replace("$COL3", k1.get_description(plant.Id))
                    Next


                End If
                If kbdBmd.Count > 0 Then
                    cellsTitle.Append(My.Resources.HTML_TABLE_ELEMENT)
                    cellsTitle.Replace("$COL1", kbdBmd.Count.ToString())
                    cellsTitle.Replace("$COL2", "Keyboards Digitali")
                    cellsTitle.Replace("$COL3", "")
                    For Each k1 In kbdBmd
                        cellsTitle.Append(My.Resources.HTML_TABLE_ELEMENT)
                        cellsTitle.Replace("$COL1", "")
                        cellsTitle.Replace("$COL2", Localize("BMD-VA"))
                        cellsTitle.Replace("$COL3", k1.get_description(plant.Id))
                    Next


                End If

                If kbdVvf.Count > 0 Then
                    cellsTitle.Append(My.Resources.HTML_TABLE_ELEMENT)
                    cellsTitle.Replace("$COL1", kbdVvf.Count.ToString())
                    cellsTitle.Replace("$COL2", "VVF Keyboard")
                    cellsTitle.Replace("$COL3", "")
                    For Each k1 In kbdVvf
                        cellsTitle.Append(My.Resources.HTML_TABLE_ELEMENT)
                        cellsTitle.Replace("$COL1", "")
                        If AppConfiguration.LoadSoftwareType() = SoftwareType.Max Then
                            cellsTitle.Replace("$COL2", Localize("PTT"))

                        Else
                            cellsTitle.Replace("$COL2", Localize("VVF-VA"))


                        End If
                        cellsTitle.Replace("$COL3", k1.get_description(plant.Id))
                    Next


                End If
                tableReport.Replace("$TABLE_TITLE", borderTitle.ToString())
                tableReport.Replace("$TABLE_ELEMENTS", cellsTitle.ToString())
                html.Append(tableReport.ToString())
            Next

            ' Only address-book entries whose isUsed returns True are listed.
            Dim addBooks = ProjMan.get_dab_entries().
                Where(Function(x) x.isUsed()).
                ToList

            If addBooks.Count > 0 Then
                html.Append($"<p><b>{Localize("Address Book Report")}</b></p>")
                Dim tableBooks As New Text.StringBuilder()
                tableBooks.Append(My.Resources.HTML_TABLE)
                Dim borderTitle As New Text.StringBuilder()
                borderTitle.Append(My.Resources.HTML_TABLE_TITLE)
                borderTitle.Replace("$COL1", Localize("Number"))
                borderTitle.Replace("$COL2", Localize("Destination"))
                borderTitle.Replace("$COL3", Localize("Rack/Group Info"))
                Dim cellsTitle As New Text.StringBuilder()
                For Each dab In addBooks
                    Dim dabStr As Text.StringBuilder = New Text.StringBuilder()
                    dabStr.Append(My.Resources.HTML_TABLE_ELEMENT)
                    Dim destOid As String = dab.get_dest()
                    Dim groupName As String = ""
                    ' Group destinations, starting with G, which includes GL, show Loop or Local;
                    ' every other destination shows the rack found by FindRackName, which is
                    ' Nothing when no zone matches.
                    If destOid.StartsWith("G") OrElse destOid.StartsWith("GL") Then
                        groupName = findGroupType(destOid)
                    Else

                        groupName = FindRackName(destOid)
                    End If


                    dabStr.Replace("$COL1", dab.get_id)
                    dabStr.Replace("$COL2", dab.get_dest)
                    dabStr.Replace("$COL3", groupName)
                    cellsTitle.Append(dabStr.ToString())
                Next
                tableBooks.Replace("$TABLE_TITLE", borderTitle.ToString())
                tableBooks.Replace("$TABLE_ELEMENTS", cellsTitle.ToString())
                html.Append(tableBooks.ToString())
            End If

            Dim groups As GroupUtilities.Group() = ProjMan.get_user_groups

            ' The guard keeps a project without groups from getting a Groups Report heading.
            If groups.Count() > 0 Then
                html.Append($"<p><b>{Localize("Groups Report")}</b></p>")
                Dim tableGroup As New Text.StringBuilder()
                tableGroup.Append(My.Resources.HTML_TABLE)
                Dim borderTitle As New Text.StringBuilder()
                borderTitle.Append(My.Resources.HTML_TABLE_TITLE)
                borderTitle.Replace("$COL1", Localize("Group Name"))
                borderTitle.Replace("$COL2", Localize("Included Items"))
                borderTitle.Replace("$COL3", Localize("Address Book Number"))
                Dim cellsTitle As New Text.StringBuilder()
                For Each itemGroup In groups
                    Dim singleGroup As New Text.StringBuilder()
                    singleGroup.Append(My.Resources.HTML_TABLE_ELEMENT)
                    Dim idAddressBook As String = String.Empty
                    ' The address-book number is that of the first entry whose oid equals the
                    ' group's fakebus; with none the cell stays empty.
                    For Each dabentry In ProjMan.get_dab_entries()
                        If itemGroup.fakebus = dabentry.get_oid Then
                            idAddressBook = dabentry.get_id.ToString
                            Exit For
                        End If

                    Next
                    Dim ItemGroupsReport As New List(Of String)
                    ' Only members containing a colon that resolve to a zone are listed, as Oid -
                    ' name joined with line breaks; other members are left out. Example: member
                    ' 2:1:3 for zone Hall gives 2:1:3 - Hall.
                    For j As Integer = 0 To itemGroup.get_members.Count - 1
                        Dim groupMemberOid As String = itemGroup.get_members(j)
                        Dim groupMemberReport = groupMemberOid
                        If groupMemberOid.Contains(":") Then
                            Dim zacOid = groupMemberOid
                            Dim zac = ProjMan.GetZacByOid(groupMemberOid)
                            If Not IsNothing(zac) Then
                                groupMemberReport = zacOid & " - " & zac.name
                                ItemGroupsReport.Add(groupMemberReport)
                            End If

                        End If
                    Next

                    Dim membersGroup = String.Join("<br />", ItemGroupsReport)
                    singleGroup.Replace("$COL1", itemGroup.name)
                    singleGroup.Replace("$COL2", If(membersGroup = "", "", membersGroup))
                    singleGroup.Replace("$COL3", idAddressBook)
                    cellsTitle.Append(singleGroup.ToString())
                Next
                tableGroup.Replace("$TABLE_TITLE", borderTitle.ToString())
                tableGroup.Replace("$TABLE_ELEMENTS", cellsTitle.ToString())
                html.Append(tableGroup.ToString())
            End If

            Return html.ToString()
        End Get
    End Property

    ''' <summary>
    ''' GL is tested before G because every GL address also starts with G; any other text gives an
    ''' empty string.
    ''' </summary>
    Private Function findGroupType(selectedGroup As String) As String
        Dim result As String = ""
        Try
            If selectedGroup.StartsWith("GL") Then
                result = "Loop"
            ElseIf selectedGroup.StartsWith("G") Then
                result = "Local"
            End If
            Return result
        Catch ex As Exception
            MessageBox.Show($"An error occurred while updating rack names: {ex.Message}", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return result
        End Try
    End Function

    ''' <summary>
    ''' Finds the rack, a plant name, holding a zone label. UpdatedZones maps rack names to
    ''' dictionaries of zone key to a name that may carry a prefix; the part after the last hyphen
    ''' is the zone name, and a match is key - name. Example: key 2:1:3 with value G1-Hall matches
    ''' 2:1:3 - Hall. Returns the rack name, followed by (Master) for the master plant, or Nothing
    ''' when no zone matches; a rack with another value type is reported and skipped.
    ''' </summary>
    Private Function FindRackName(selectedZone As String) As String
        For Each itemGroup As DictionaryEntry In ProjMan.UpdatedZones()

            Dim rackName As String = itemGroup.Key.ToString()
            Dim zones As Dictionary(Of String, String)

            Try
                zones = CType(itemGroup.Value, Dictionary(Of String, String))
            Catch ex As InvalidCastException
                MessageBox.Show($"Invalid value type for rack '{rackName}'. Expected Dictionary(Of String, String).", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Continue For
            End Try

            For Each zone In zones
                Dim zoneKey As String = zone.Key
                Dim zacNameWithGroup As String = zone.Value
                Dim zacName As String = zacNameWithGroup.Substring(zacNameWithGroup.LastIndexOf("-") + 1)

                If $"{zoneKey} - {zacName}" = selectedZone Then

                    Dim plant = FindPlantByRackName(rackName)
                    Dim master As String = ""
                    If plant.IsMaster Then
                        master = $"{rackName} (Master)"
                    Else
                        master = rackName
                    End If
                    Return master
                End If
            Next

        Next


        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the first plant whose name equals rackName, or Nothing when none does.
    ''' </summary>
    Private Function FindPlantByRackName(rackName As String) As plant.tPLANT
        Dim plants As List(Of plant.tPLANT) = ProjMan.get_plant_list()
        For Each plant In plants
            If plant.GetName = rackName Then
                Return plant
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Expands an address into plain destinations recursively. An address containing G: or GL:
    ''' anywhere is replaced by its group's build members, ALL_n by the members of the ALL-key group
    ''' n, and anything else is returned as a one-item list. Each member is expanded again, so
    ''' nested groups flatten, and duplicates are kept. Example: ALL_3 reads get_allkey_group(3).
    ''' </summary>
    Public Function expand_address_group(address As String) As List(Of String)
        Dim res As New List(Of String)
        If address.Contains("G:") OrElse address.Contains("GL:") Then
            Dim grp As GroupUtilities.Group = ProjMan.get_user_group(address)
            For Each a In grp.GetMembersForBuild
                res.AddRange(expand_address_group(a))
            Next
        ElseIf address.StartsWith("ALL_") Then
            Dim allgrp As GroupUtilities.Group = ProjMan.get_allkey_group(CLng(address.Substring(4)))
            For Each a In allgrp.get_members()
                res.AddRange(expand_address_group(a))
            Next
        Else
            res.Add(address)
        End If
        Return res
    End Function

    ''' <summary>
    ''' Collects every zone of every plant, from the SLU and from each ECU, as bus items keyed by
    ''' Oid with the second message flag, then sorts them by Oid.
    ''' </summary>
    Public Function get_all_busitem_zacs() As List(Of Types.BusItem)
        Dim res As New List(Of Types.BusItem)

        For Each p As plant.tPLANT In ProjMan.myAudio.PLANT
            For Each z As ZacModule.ZacZone In p.get_slu.get_zacs
                Dim new_bi As New Types.BusItem
                new_bi.key = z.Oid
                new_bi.description = z.Oid & " - " & z.name
                new_bi.use_2nd_msg = z.Message2.enable
                res.Add(new_bi)
            Next
            For Each ec As EcuModule.Ecu In p.get_lista_ecu
                For Each z As ZacModule.ZacZone In ec.zacs
                    Dim new_bi As New Types.BusItem
                    new_bi.key = z.Oid
                    new_bi.description = z.Oid & " - " & z.name
                    new_bi.use_2nd_msg = z.Message2.enable
                    res.Add(new_bi)
                Next
            Next
        Next
        ' Each colon-separated part is left-padded with zeros to five characters so text order
        ' matches numeric order: 2:9:1 and 2:10:1 compare as 00002:00009:00001 and
        ' 00002:00010:00001, so 2:9:1 comes first. Parts already five characters or longer are
        ' left as they are.
        res = (From b In res
               Order By String.Join(":", b.key.Split(":").Select(Function(part) part.PadLeft(5, "0"c)))).ToList()
        Return res
    End Function

End Module
