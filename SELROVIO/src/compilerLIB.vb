Imports System.IO
Imports TORVEREX

Public Module compilerLIB

    ''' <summary>
    ''' Each value is written by convTYPE as the first byte of a four-byte audio info block. ERR
    ''' marks a header type that has no mapping, and NONE marks an empty channel.
    ''' </summary>
    Public Enum AUDIO_TYPE
        ERR = 0
        MSG_ZAC = 1
        WAVE = 2
        MIC = 3
        MUSIC = 4
        ETH = 5
        NONE = 255
        '---------------------
    End Enum

    Public Enum SOURCE_TYPE
        busERR = 0
        busSYS = 1
        busSLU_GPI = 2
        busZAC_GPI = 3
        busMIC = 4
        busPC = 5
        busMNL_AUDIO = 6
        busMNL_CMD = 7
        busMAN_SLU_GPI = 8
        busMAN_ZAC_GPI = 9
        busMIU_GPI = 10
    End Enum

    'LENGTH definition
    Public Const EP_TYPE_SOUNDPACK As Byte = &H1

    Public PID, DID As Integer

    ''' <summary>
    ''' Row sizes in bytes. lenPE matches the 32-byte pack that compilePE builds, and lenSRC
    ''' matches the 16-byte event row that compileEVENT builds.
    ''' </summary>
    Public Const lenPE As Integer = 32
    Public Const lenSRC As Integer = 16
    Public Const lenDAB As Integer = 4
    Public Const lenSLOT As Integer = 32
    Public Const lenSLU As Integer = 204
    Public Const lenKBD As Integer = 32
    Public Const lenECU As Integer = 2
    Public Const lenEXP As Integer = 28


    Public Const nECU As Integer = 13
    Public Const nPE As Integer = 1024
    Public Const nSRC As Integer = 2048
    Public Const nDAB As Integer = 1024
    Public Const nADDR As Integer = 1024

    ''' <summary>
    ''' lenPAYLOAD is the 20-byte sound payload inside a pack. It holds three lenAUDIOINFO
    ''' blocks, four equalizer bytes, the play mode and the miu fields. lenNAME is the
    ''' space-padded ASCII name that ends both packs and address rows.
    ''' </summary>
    Public Const lenPAYLOAD As Integer = 20
    Public Const lenAUDIOINFO As Integer = 4
    Public Const lenZAC As Integer = 20
    Public Const lenMIU As Integer = 20
    Public Const lenK As Integer = 16
    Public Const lenADDR As Integer = 16
    Public Const lenNAME As Integer = 10
    '----------------------------------------------------------
    'table
    Public tablePE As New List(Of Byte())
    ''' <summary>
    ''' Together with tablePE above, these lists are shared by all calls. A row's position in
    ''' tablePE or tableADDR is the ID that other rows refer to; setEP_ID and setDT_ID assign
    ''' it. Nothing in this module removes rows, so IDs continue from whatever earlier calls
    ''' left.
    ''' </summary>
    Public tableADDR As New List(Of Byte())
    Public tableDAB As New List(Of Byte())
    Public tableSRC As New List(Of Byte())

    Public tableKBD(-1) As Byte
    Public tableSLU(-1) As Byte
    Public tableSLOTS(-1) As Byte

    '----------------------------------------------------------
    Public Const lenADDR_ROW As Integer = 32
    Public Const lenDAB_ROW As Integer = 32

    Public Const lenSLUBRICK As Integer = 34

    '----------------------------------------------------------
    'INIT TABLE 
    Public tabSRC As New LoopCompiler.tBINTABLE(lenSRC, USB_IO.USB_COMMAND_ID.ASET_SRC_BUS_ADDRESS, USB_IO.USB_COMMAND_ID.ASET_SRC_BUS_DID, USB_IO.USB_COMMAND_ID.ASET_SRC_BUS_EID, USB_IO.USB_COMMAND_ID.ASET_SRC_BUS_SOURCE, "eventi")
    ''' <summary>
    ''' The first argument is the row length. So tabADDR rows are 32 bytes, the size convADDR
    ''' produces, and tabSLU rows are lenSLUBRICK bytes.
    ''' </summary>
    Public tabSLU As New LoopCompiler.tBINTABLE(lenSLUBRICK, USB_IO.USB_COMMAND_ID.ASET_ZAC_ADDRESS, USB_IO.USB_COMMAND_ID.ASET_ZAC_DID, USB_IO.USB_COMMAND_ID.ASET_ZAC_EID, USB_IO.USB_COMMAND_ID.ID_ERR, "sistema")
    Public tabSLOTS As New LoopCompiler.tBINTABLE(lenSLOT, USB_IO.USB_COMMAND_ID.ASET_SLOT_GROUP_MEMBERS, USB_IO.USB_COMMAND_ID.ASET_SLOT_GROUP_TYPE, USB_IO.USB_COMMAND_ID.ASET_SLOT_GROUP_DID, USB_IO.USB_COMMAND_ID.ASET_SLOT_GROUP_MASK, "slot")
    Public tabPE As New LoopCompiler.tBINTABLE(lenPE, USB_IO.USB_COMMAND_ID.ASET_EXEC_PACK_SMODE, USB_IO.USB_COMMAND_ID.ASET_EXEC_PACK_JVAL, USB_IO.USB_COMMAND_ID.ASET_EXEC_PACK_JON, USB_IO.USB_COMMAND_ID.ASET_EXEC_PACK_NEXT, "pacchetti esecutivi")
    Public tabKBD As New LoopCompiler.tBINTABLE(lenKBD, USB_IO.USB_COMMAND_ID.ASET_KBD_FUNCTION, USB_IO.USB_COMMAND_ID.ASET_KBD_LED_QUOTE, USB_IO.USB_COMMAND_ID.ASET_KBD_EXEC_PACK, USB_IO.USB_COMMAND_ID.ASET_KBD_UEXEC_PACK, "tastiere")
    Public tabADDR As New LoopCompiler.tBINTABLE(lenADDR_ROW, USB_IO.USB_COMMAND_ID.ASET_DAB_ADDRESS, USB_IO.USB_COMMAND_ID.ASET_DAB_REAL_ID, USB_IO.USB_COMMAND_ID.ASET_DAB_MAC_B1, 10, "indirizzi")
    Public tabDAB As New LoopCompiler.tBINTABLE(lenDAB_ROW, USB_IO.USB_COMMAND_ID.ASET_BUS_MASK, USB_IO.USB_COMMAND_ID.ASET_BUS_GROUP_ID, USB_IO.USB_COMMAND_ID.ASET_BUS_MEMBER, USB_IO.USB_COMMAND_ID.ASET_BUS_GROUP_NAME, "rubrica")

    Public Const ERR As Byte = &HFF
    Public Const PTT As Byte = &H1
    Public Const Short1 As Byte = &H2
    Public Const KeyOFF As Byte = &HFF
    '-------------------------------- 
    'slot definitio
    Public Const slotZAC As Byte = &H1
    Public Const slotZAC_AB As Byte = &H2
    Public Const slotMML As Byte = &H3
    Public Const slotMNL As Byte = &H4
    Public Const slotMIU As Byte = &H5
    Public Const slotSAC As Byte = &H2

    'consoleDEFINITION
    Public Const KBD1 As Byte = &H1 'consoleBASIC|KBD1
    Public Const KBD6 As Byte = &H2 'consoleSTD
    Public Const KBDD As Byte = &H3 'consolePLUS
    Public Const KBVFF As Byte = &H1  'consoleVFF
    Public Const KBVFFP As Byte = &H1  'consoleVFF|Purple
    Public Const KBISP1000 As Byte = &H1  'consoleISP1000
    Public Const KBATI1000 As Byte = &H1  'consoleATI1000

    'casistica della mappa dei tasti del BM1-V2
    'senza emergenza
    Public Const BM1V2_NO_EMERGENCY As Byte = 6
    'con emergenza 
    Public Const BM1V2_WITH_EMERGENCY As Byte = 11

    'casistica della mappa dei tasti del BMD
    'senza emergenza
    Public Const BMD2_NO_EMERGENCY As Byte = 5
    'con emergenza
    Public Const BMD2_WITH_EMERGENCY As Byte = 13


    Public Const BM7V2_emergency As Byte = 14        'BM7V2 EMERGENCY
    Public Const BM7V2_no_emergency As Byte = 103        'BM7V2 NO_EMERGENCY


    '--------------------


    Dim _plant As plant.tPLANT

    ''' <summary>
    ''' convMSGID, convID, convCRCL and calculate_crc all read the stored plant for repository
    ''' lookups or the audio folder path, so this must be called before any of them.
    ''' </summary>
    Public Sub SetPlant(plant As plant.tPLANT)
        _plant = plant
    End Sub

    Public Function compileADDR(ByVal stringADDR As String, ByVal oid As String) As Byte()
        ' Delegates to convADDR and returns its 32-byte row.
        Dim packADDR As Byte() = New Byte(15) {}
        Return convADDR(stringADDR, oid)
    End Function

    'compilazione Execpack
    Public Function compilePE(ByVal PE As exec_pack.execPack) As Byte()
        ' Type sits at byte 0, priority at 1, the payload from 2, and the 10-byte name after
        ' it. A SOUND pack fills bytes 2..21 and puts the name at 22..31. Any other type gets
        ' a one-byte 0xFF payload, so its name lands at 3..12 and bytes 13..31 stay zero.
        Dim PACK As Byte() = New Byte(31) {}
        Dim PE_TYPE As Byte = convPE_TYPE(PE.type)
        ' CByte throws if the priority is outside 0..255.
        Dim PE_PRIO As Byte = CByte(PE.priority)
        Dim PE_PLD As Byte() = convPAYLOAD(PE.payload, PE.type)
        Dim PE_NAME As Byte() = convNAME(PE.name)
        Dim IND As Integer = 0


        PackBytes(PACK, PE_TYPE, IND)
        PackBytes(PACK, PE_PRIO, IND)
        PackBytes(PACK, PE_PLD, IND)
        PackBytes(PACK, PE_NAME, IND)

        Return PACK
    End Function
    ''' <summary>
    ''' Copies the whole field at the running offset and advances the offset, so successive
    ''' calls append one after another. A field that would run past the end of pack makes
    ''' Array.Copy throw.
    ''' </summary>
    Public Sub PackBytes(ByRef pack() As Byte, ByVal field() As Byte, ByRef ind As Integer)
        Array.Copy(field, 0, pack, ind, field.Length)
        ind += field.Length
    End Sub
    Public Sub PackBytes(ByRef pack() As Byte, ByVal field As Byte, ByRef ind As Integer)
        pack(ind) = field : ind += 1
    End Sub

    ''' <summary>
    ''' Reserved field, always zero.
    ''' </summary>
    Function xRFUx() As Byte
        Return &H0
    End Function

    'ritorna -1 se indirizzo NON esiste 
    'ritorna idANDR_C se esiste
    Public Function getEXDID(ByVal ADDR() As Byte) As Integer
        ' Linear search that returns the first row whose first 16 bytes, the destination bit
        ' map, equal those of ADDR. The name bytes after them are not compared, and both
        ' arrays need at least 16 bytes.
        For IND As Integer = 0 To tableADDR.Count - 1
            Dim rAddr As Byte() = tableADDR(IND)
            Dim equal As Boolean = True
            For i = 0 To 15
                equal = rAddr(i) = ADDR(i)
                If equal = False Then Exit For
            Next
            If equal Then Return IND
        Next
        Return -1
    End Function

    Public Function get_existing_ep_id(ByVal PE() As Byte) As Integer
        ' Same search over tablePE, but comparing all 32 bytes, so two packs that differ only
        ' in name count as different. Returns -1 when no row matches.
        For IND As Integer = 0 To tablePE.Count - 1
            Dim rAddr As Byte() = tablePE(IND)
            Dim equal As Boolean = True
            For i = 0 To 31
                equal = rAddr(i) = PE(i)
                If equal = False Then Exit For
            Next
            If equal Then Return IND
        Next
        Return -1
    End Function

    Public Function convNAME(ByVal myNAME As String) As Byte()
        ' Pads with spaces to 10 characters and keeps exactly the first 10. "MAIN" becomes
        ' "MAIN" plus six spaces, and longer names are cut. ASCIIEncoding turns non-ASCII
        ' characters into '?'.
        Dim ENC = New System.Text.ASCIIEncoding()
        Return ENC.GetBytes(myNAME.PadRight(lenNAME, " "), 0, lenNAME)
    End Function


    Public Function ArrayConcat(ByVal x() As Byte, ByVal y As Byte) As Byte()
        ' ReDim Preserve on the ByVal parameter allocates a new array, so the caller's array
        ' keeps its old length and only the returned array holds y. A three-byte x gives a
        ' four-byte result with y at index 3.
        Dim ind As Integer = x.Length
        ReDim Preserve x(ind)
        x(x.Length - 1) = y
        Return x
    End Function

    Public Function ArrayConcat(ByVal x() As Byte, ByVal y() As Byte) As Byte()
        ' The upper bound is x.Length + y.Length - 1. A 3-byte x and a 2-byte y give 5 bytes,
        ' with y copied from index 3. An empty y returns x's contents at the same length.
        Dim ind As Integer = x.Length
        Dim newSize As Integer = ind + y.Length - 1
        ReDim Preserve x(0 To newSize)
        y.CopyTo(x, ind)
        Return x
    End Function

    Public Sub compileEVENT(ByVal bIMP As Byte, ByVal bTYPE As Byte, ByVal bSRCADDR As Byte, ByVal bKEY_GPI As Byte, ByVal bOPT As Byte,
    ByVal bEP_ID() As Byte,
    ByVal bDT_ID() As Byte,
    ByVal bEXT_ID() As Byte, Optional ByVal isKey As Boolean = False
    )
        ' Builds a 16-byte trigger row and appends it to tableSRC, so a row's list position
        ' follows call order.
        Dim event_src(15) As Byte
        Dim ind As Integer = 0


        ' Layout is bIMP, bTYPE, a reserved zero, bSRCADDR, bKEY_GPI and bOPT, then the pack,
        ' destination and extension ID arrays. With two-byte IDs, those three occupy offsets
        ' 6..11. The arrays must keep the total within 16 bytes.
        PackBytes(event_src, bIMP, ind)
        PackBytes(event_src, bTYPE, ind)
        PackBytes(event_src, xRFUx(), ind)

        PackBytes(event_src, bSRCADDR, ind)
        PackBytes(event_src, bKEY_GPI, ind)
        PackBytes(event_src, bOPT, ind)
        PackBytes(event_src, bEP_ID, ind)
        PackBytes(event_src, bDT_ID, ind)
        PackBytes(event_src, bEXT_ID, ind)

        ' Byte 12 is written after packing, so it overrides anything an ID field put there: 1
        ' for keyboard keys, 2 for everything else.
        If isKey Then
            event_src(12) = 1
        Else
            event_src(12) = 2
        End If

        tableSRC.Add(event_src)
    End Sub

    Public Function convEQUALIZER(ByVal myEXPACK As exec_pack.soundPak) As Byte()
        Dim seq(3) As Byte
        ' Stores treble, mid, bass and volume in that order. Each is narrowed to a signed byte
        ' and stored as its two's complement, so -3 becomes 253. Values outside -128..127 make
        ' CSByte throw.
        Buffer.BlockCopy(New SByte() {CSByte(myEXPACK.treb), CSByte(myEXPACK.mid), CSByte(myEXPACK.bass), CSByte(myEXPACK.Volume)}, 0, seq, 0, 4)
        Return seq
    End Function
    Public Function convEQUALIZER(ByVal a As Types.audioBUS) As Byte()
        Dim seq(3) As Byte
        Buffer.BlockCopy(New SByte() {CSByte(a.treb), CSByte(a.mid), CSByte(a.bass), CSByte(a.vol)}, 0, seq, 0, 4)
        Return seq
    End Function
    Public Function convEQUALIZER(ByVal z As ZacModule.ZacZone) As Byte()
        Dim seq(3) As Byte
        Buffer.BlockCopy(New SByte() {CSByte(z.treb), CSByte(z.mid), CSByte(z.bass), CSByte(z.vol)}, 0, seq, 0, 4)
        Return seq
    End Function
    Public Function convEQUALIZER_MML(ByVal z As MmlModule.MmlBus) As Byte()
        Dim seq(3) As Byte
        ' Same treble, mid, bass, volume order, read from the eq_ fields of the MML.
        Buffer.BlockCopy(New SByte() {CSByte(z.eq_treb), CSByte(z.eq_mid), CSByte(z.eq_bass), CSByte(z.eq_vol)}, 0, seq, 0, 4)
        Return seq
    End Function

    Public Function convPLAYMODE(ByVal myPMOD As Integer) As Byte
        ' A mode of zero is stored as 0x80. Any other mode passes through unchanged and must
        ' fit in a byte.
        If myPMOD = 0 Then Return &H80
        Return myPMOD
    End Function

    Public Function convAUDIOINFO(ByVal myAI As exec_pack.audioInfo) As Byte()
        ' Four bytes: the audio type from convTYPE, a reserved zero, then the bytes that
        ' Funzioni.convNUM makes of the convID index. Those bytes must fit in the remaining
        ' two positions.
        Dim AUDIOINFO_ARRAY As Byte() = New Byte(3) {}
        Dim AUDIOINFO_TYPE As Byte = convTYPE(myAI.type)
        Dim AUDIOINFO_IND As Byte() = Funzioni.convNUM(convID(myAI.info, myAI.type))


        Dim IND As Integer = 0
        PackBytes(AUDIOINFO_ARRAY, AUDIOINFO_TYPE, IND)
        PackBytes(AUDIOINFO_ARRAY, xRFUx(), IND)
        PackBytes(AUDIOINFO_ARRAY, AUDIOINFO_IND, IND)

        Return AUDIOINFO_ARRAY
    End Function
    Public Function setOPT_EV(ByVal myPACK As exec_pack.execPack) As Byte
        ' Only bit 0 is ever set, and it marks an alarm pack.
        Dim opt As Byte = 0
        If myPACK.isALARM Then opt += 1
        Return opt
    End Function

    Public Function convTYPE(ByVal myTYPE As header.AudioType) As Byte
        ' MSG and MSG_ZAC map to the same device type. Unlisted header types give ERR, which
        ' is 0.
        Select Case myTYPE
            Case header.AudioType.WAVE
                Return AUDIO_TYPE.WAVE
            Case header.AudioType.MIC
                Return AUDIO_TYPE.MIC
            Case header.AudioType.MUSIC
                Return AUDIO_TYPE.MUSIC
            Case header.AudioType.ETH_ZNTD_000
                Return AUDIO_TYPE.ETH
            Case header.AudioType.MSG, header.AudioType.MSG_ZAC
                Return AUDIO_TYPE.MSG_ZAC
            Case header.AudioType.NONE
                Return AUDIO_TYPE.NONE
            Case Else
                Return AUDIO_TYPE.ERR
        End Select
    End Function

    Public Function convPAYLOAD(ByVal myPLD As Object, ByVal myTYPE As header.PackType) As Byte()
        ' Only SOUND packs carry a real 20-byte payload. Every other type gives the single
        ' byte 0xFF, which compilePE places at offset 2.
        Select Case myTYPE
            Case header.PackType.SOUND : Return convSOUNDPACK(myPLD)
            Case Else
                Return {&HFF}
        End Select
    End Function

    Public Function convPE_TYPE(ByVal myTYPE As header.PackType) As Byte
        Select Case myTYPE
            ' 0xFF marks any pack that is not a sound pack.
            Case header.PackType.SOUND : Return EP_TYPE_SOUNDPACK
            Case Else
                Return &HFF
        End Select
    End Function
    '
    Public Function convADDR(ByVal dest As String, ByVal oid As String) As Byte()
        Try


            Dim addr_in_message As List(Of String)
            ' Layout of PACK_GAD: the 16-byte destination bit map, then the 10-byte name at
            ' 16..25. Bytes 26..31 stay zero.
            Dim ADDR As Byte() = New Byte(15) {}, EXNAME As Byte() = New Byte(lenNAME - 1) {}
            Dim PACK_GAD As Byte() = New Byte(31) {}
            'MAPPA DI BIT CHE SCANDISCE 
            Dim ADR As Char() = New Char(127) {}
            'caratteri della stringa N
            Dim boH As Byte = 0, boI As Byte = 0, bIND As Byte = 0
            ' Starts a 128-position map of "0"/"1" characters, all "0". Each expanded entry
            ' then sets one position.
            ADR = arrayINIT(ADR, "0")

            addr_in_message = Funzioni.expand_address_group(dest)

            For Each info As String In addr_in_message
                ' The wildcard is tested before the CByte conversions, and it ends the scan,
                ' so any later entries are ignored.
                If info = "F:F:F" Then Exit For
                Dim addrByte As Byte = CByte(Split(info, ":")(0))
                boI = CByte(Split(info, ":")(1))
                boH = CByte(Split(info, ":")(2))
                ' The position is 9*(second-1)+third, with third raised by 3 when second is 1.
                ' So "a:1:4" gives 7 and "a:2:5" gives 14. The second field must be at least 1
                ' and the result below 128; otherwise the arithmetic overflows or the index
                ' falls out of range.
                If boI = 1 Then boH += 3
                bIND = 9 * (boI - 1) + boH
                ADR(bIND) = "1"
            Next

            ' Each group of 8 positions becomes one byte, with its first position as the most
            ' significant bit. Position 7 sets ADDR(0) to 1, and position 14 sets ADDR(1) to
            ' 2.
            For i As Integer = 0 To 15
                Dim GRUP As Char() = New Char(7) {}
                Array.Copy(ADR.ToArray, i * 8, GRUP, 0, 8)
                ADDR(i) = bin2dec(GRUP)
            Next

            ' The pure wildcard destination gets the fixed name "DIALER". Every other
            ' destination takes its name from get_destination_name, on either branch.
            If dest = "F:F:F" Then
                EXNAME = convNAME("DIALER")
            Else
                If dest.Contains("G") Or dest.Contains("K") Then
                    EXNAME = convNAME(Funzioni.get_destination_name(dest, oid))
                Else
                    EXNAME = convNAME(Funzioni.get_destination_name(dest, oid))
                End If
            End If

            Dim ind As Integer = 0
            PackBytes(PACK_GAD, ADDR, ind)
            PackBytes(PACK_GAD, EXNAME, ind)
            Return PACK_GAD
        Catch ex As Exception
            ' The error is shown to the user and then rethrown, so callers still see the
            ' failure.
            FlyoutMessageHelper.Show("Error", String.Format("An error occurred while convADDR :.{0}", ex.Message), FlyoutMessageHelper.FlyoutMessageType.Critical)
            Throw
        End Try
    End Function

    Public Function arrayINIT(ByVal arr As Array, ByVal o As Object) As Array
        ' Writes o into every element and returns the same array instance.
        For i As Integer = 0 To arr.Length - 1
            arr(i) = o
        Next
        Return arr
    End Function
    Public Function bin2dec(b() As Char) As Object
        ' Reads exactly eight '0' or '1' characters, the first worth 128, so "00000101" gives
        ' 5. Any other character makes the conversion throw. The Byte is returned boxed as
        ' Object.
        Dim x As Byte = 0
        For i As Integer = 0 To 7
            x += CInt(b(i).ToString) * 2 ^ (7 - i)
        Next
        Return x
    End Function

    'Funzione di conversione che prende in ingresso 
    'la stringa del nome del messaggio 
    'lo split del repository id
    Public Function convMSGID(ByVal m As Types.MessageSettings, ByVal aTYP As header.AudioType) As Byte()
        ' Returns the message's repository index as two little-endian bytes. WAVE and MIC look
        ' in the AUDIO repository, and MSG_ZAC looks in the MSG repository. A disabled
        ' message, or any other type, gives 0. The index must fit in 0..65535.
        Dim id As UShort = Nothing
        If m.enable Then
            If aTYP = header.AudioType.WAVE Or aTYP = header.AudioType.MIC Then
                Dim repInd As Integer = Funzioni.ProjMan.get_repo_entry(header.RepoType.AUDIO, m.msgfile, _plant)
                id = repInd
            ElseIf aTYP = header.AudioType.MSG_ZAC Then
                Dim repInd As Integer = Funzioni.ProjMan.get_repo_entry(header.RepoType.MSG, m.msgfile, _plant)
                id = repInd
            End If
        Else
            id = 0
        End If

        Return BitConverter.GetBytes(id)
    End Function

    Public Function convID(ByVal n As String, ByVal aTYP As header.AudioType) As Integer
        ' This is the index stored in an audio info block. It is 0 for WAVE and ETH and 1 for
        ' MIC, and MSG_ZAC gets its MSG repository entry. Everything else gets 0, including
        ' plain MSG, even though convTYPE reports MSG as MSG_ZAC.
        Select Case aTYP
            Case header.AudioType.WAVE : Return 0
            Case header.AudioType.MIC : Return 1
            Case header.AudioType.ETH_ZNTD_000 : Return 0
            Case header.AudioType.MSG_ZAC
                Return Funzioni.ProjMan.get_repo_entry(header.RepoType.MSG, n, _plant)
            Case Else
                Return 0
        End Select
    End Function

    Public Function convSOUNDPACK(ByVal myEXPACK As exec_pack.soundPak) As Byte()
        ' Places the audio info of seq(0), seq(1) and seq(2) at offsets 0, 4 and 8, the
        ' equalizer at 12..15 and the play mode at 16. miu_addr and miu_mask follow from
        ' offset 17 and must fit in the last three bytes.
        Dim soundPack As Byte() = New Byte(lenPAYLOAD - 1) {}

        Dim sxSEQ As Byte() = convAUDIOINFO(myEXPACK.seq(0))
        Dim dxSEQ As Byte() = convAUDIOINFO(myEXPACK.seq(1))
        Dim msgSEQ As Byte() = convAUDIOINFO(myEXPACK.seq(2))
        Dim myEQ As Byte() = convEQUALIZER(myEXPACK)
        Dim mPMOD As Byte = convPLAYMODE(myEXPACK.playmode)
        Dim IND As Integer = 0
        PackBytes(soundPack, sxSEQ, IND)
        PackBytes(soundPack, dxSEQ, IND)
        PackBytes(soundPack, msgSEQ, IND)
        PackBytes(soundPack, myEQ, IND)
        PackBytes(soundPack, mPMOD, IND)
        PackBytes(soundPack, myEXPACK.miu_addr, IND)
        PackBytes(soundPack, myEXPACK.miu_mask, IND)
        Return soundPack
    End Function

    Function xRFUx(ByVal l As Integer) As Byte()
        ' Returns l zero bytes for reserved fields.
        Return New Byte(l - 1) {}
    End Function


    Public Function setEP_ID(ByVal bPE() As Byte) As Byte()
        Dim epId As Integer
        ' Deduplicates packs. A new pack is appended and gets the next index, while an
        ' identical pack reuses its earlier index. Adding A, B, A yields 0, 1, 0.
        If ((checkEXIST(compilerLIB.tablePE, bPE))) = False Then
            epId = tablePE.Count
            tablePE.Add(bPE)
        Else
            epId = get_existing_ep_id(bPE)
        End If
        Return Funzioni.convNUM(epId)
    End Function
    Public Function setDT_ID(ByVal bADDR() As Byte) As Byte()
        ' An all-zero bit map means no destination. It is encoded as 0xFFFF and adds no row.
        If isZero(bADDR, 0, 15) Then
            Return {255, 255}
        End If
        Dim dtId As Integer
        ' Same deduplication as setEP_ID, keyed on the whole address row.
        If ((checkEXIST(compilerLIB.tableADDR, bADDR))) = False Then
            dtId = tableADDR.Count
            tableADDR.Add(bADDR)
        Else
            dtId = getEXDID(bADDR)
        End If
        Return Funzioni.convNUM(dtId)
    End Function
    Public Function isZero(obj() As Byte, startIND As Integer, stopINd As Integer) As Boolean
        ' The range is inclusive, and both bounds must lie inside obj.
        For i As Integer = startIND To stopINd
            If obj(i) <> 0 Then Return False
        Next
        Return True
    End Function
    Public Function checkEXIST(ByVal table As List(Of Byte()), ByVal item() As Byte) As Object
        ' True when Funzioni.ArraysEqual matches any row. The result is returned boxed as Object,
        ' and callers compare it with False.
        Dim checkRESULT As Boolean = False
        For Each itm As Byte() In table
            If Funzioni.ArraysEqual(itm, item) = True Then
                checkRESULT = True
                Exit For
            End If
        Next
        Return checkRESULT
    End Function

    Public Function conv2GPIP(ByVal pe0 As exec_pack.execPack, ByVal pe1 As exec_pack.execPack) As Byte()
        ' Holds two 16-bit pack IDs, low byte first: pe1 at 0..1 and pe0 at 2..3. A pack with
        ' no destination gives 0xFFFF. A pack not yet in tablePE also gives 0xFFFF, because
        ' the low bytes of -1 are both 0xFF, so setEP_ID must have added the packs first.
        Dim packGPIP(3) As Byte
        Dim ind As Integer

        If pe0.destination IsNot Nothing Then
            ind = get_existing_ep_id(compilePE(pe0))
            packGPIP(3) = BitConverter.GetBytes(ind)(1)
            packGPIP(2) = BitConverter.GetBytes(ind)(0)
        Else
            packGPIP(3) = &HFF
            packGPIP(2) = &HFF
        End If

        If pe1.destination IsNot Nothing Then
            ind = get_existing_ep_id(compilePE(pe1))
            packGPIP(1) = BitConverter.GetBytes(ind)(1)
            packGPIP(0) = BitConverter.GetBytes(ind)(0)
        Else
            packGPIP(1) = &HFF
            packGPIP(0) = &HFF
        End If

        Return packGPIP
    End Function

    Public Function conv2GPIC(ByVal g0 As Types.gpiconf, ByVal g1 As Types.gpiconf) As Byte
        ' Bits 0..2 are enable, rising edge and pulse for g0, and bits 4..6 are the same for
        ' g1. A fully set g0 plus a g1 that is only enabled gives 7 + 16 = 23.
        Dim gic As Byte = 0

        If g0.ENABLE = header.GPIEN.ENABLE Then gic += 1
        If g0.TRIGGER = header.GPITRIG.RISING_EDGE Then gic += 2
        If g0.MODE = header.GPIMODE.PULSE Then gic += 4

        If g1.ENABLE = header.GPIEN.ENABLE Then gic += 16
        If g1.TRIGGER = header.GPITRIG.RISING_EDGE Then gic += 32
        If g1.MODE = header.GPIMODE.PULSE Then gic += 64

        Return gic
    End Function

    Public Function conv2MSGC(Optional ByVal m0en As Boolean = False, Optional ByVal m1en As Boolean = False) As Byte
        ' Bit 0 is for message 0 and bit 4 for message 1.
        Dim MC As Byte = 0
        If m0en Then MC += 1
        If m1en Then MC += 16
        Return MC
    End Function

    Public Function conv2MANUALMSG(ByVal ev6z_mg0 As Types.gpiconf, ByVal ev6z_mg1 As Types.gpiconf, ByVal mzab_mg0 As Types.gpiconf, ByVal mzab_mg1 As Types.gpiconf) As Byte
        ' One enable bit per argument, bits 0..3 in argument order.
        Dim MC As Byte = 0
        If ev6z_mg0.ENABLE = header.GPIEN.ENABLE Then MC += 1
        If ev6z_mg1.ENABLE = header.GPIEN.ENABLE Then MC += 2
        If mzab_mg0.ENABLE = header.GPIEN.ENABLE Then MC += 4
        If mzab_mg1.ENABLE = header.GPIEN.ENABLE Then MC += 8
        Return MC
    End Function

    Public Function convZAC_SLU_BUSID(ByVal address As String) As Byte
        ' Turns the second and third address fields into one hex byte, with bus values 10..15
        ' becoming A..F, so "x:12:3" gives &HC3 = 195. Each field must end up as a single hex
        ' digit; otherwise the value exceeds a byte and CByte throws.
        Dim BID As String = Split(address, ":")(1)
        Dim CID As String = Split(address, ":")(2)
        If StrComp(BID, "10") = 0 Then BID = "A"
        If StrComp(BID, "11") = 0 Then BID = "B"
        If StrComp(BID, "12") = 0 Then BID = "C"
        If StrComp(BID, "13") = 0 Then BID = "D"
        If StrComp(BID, "14") = 0 Then BID = "E"
        If StrComp(BID, "15") = 0 Then BID = "F"
        Return CByte(Val("&H" & BID & CID))
    End Function

    Public Function calculate_folder_crc32(ByVal path As String) As Byte()
        ' Creates the folder if it is missing, so an empty folder yields four zero bytes.
        ' Otherwise it adds up every byte of every file and keeps the low four bytes of the
        ' sum, little-endian.
        Dim tcrc32 As ULong = 0
        If Not Directory.Exists(path) Then Directory.CreateDirectory(path)
        For Each filename In Directory.GetFiles(path)
            Dim data As Byte() = File.ReadAllBytes(filename)
            For Each b As Byte In data
                tcrc32 += b
            Next
        Next
        Dim crcBytes(3) As Byte
        Array.Copy(BitConverter.GetBytes(tcrc32), crcBytes, 4)
        Return crcBytes
    End Function

    Public Function convCRCL() As Byte()
        ' For each .slu file in the plant's audio folder, reads the four bytes at offset 4 as
        ' a little-endian UInt32 and adds them to the total. Returns the low four bytes of the
        ' total.
        Dim tcrc32 As ULong = 0

        Dim DI As DirectoryInfo = New DirectoryInfo(_plant.AudioPath)

        For Each FI As FileInfo In DI.GetFiles("*.slu")
            Dim headerBytes(3) As Byte
            Using myFile = File.OpenRead(FI.FullName)

            myFile.Position = 4
            myFile.Read(headerBytes, 0, 4)
            End Using

            tcrc32 += BitConverter.ToUInt32(headerBytes, 0)
        Next

        Dim array2(3) As Byte
        Array.Copy(BitConverter.GetBytes(tcrc32), array2, 4)
        Return array2
    End Function

    Public Function calculate_crc(ByVal sel_msg As Types.MessageSettings, ByVal repo_type As header.RepoType, ByVal is_mzv2 As Boolean) As Types.tCRC
        ' A disabled message gives value 0 with two zero bytes. AUDIO entries are summed over
        ' their whole .slu file. MSG entries are summed over the first and last pages of the
        ' .zac file, using the mp3 variant when is_mzv2 is set. Any other repository type
        ' returns Nothing.
        Dim fileName As String = sel_msg.msgfile
        If sel_msg.enable = False Then Return New Types.tCRC With {.bytes = New Byte(1) {}, .value = 0}
        Dim filePath As String = ""
        If repo_type = header.RepoType.AUDIO Then
            ' The repository entry serves as the file's base name inside the audio folder.
            filePath = Funzioni.ProjMan.get_repo_entry(repo_type, fileName, _plant)
            filePath = Path.Combine(_plant.AudioPath, filePath & ".slu")
            Dim msgINFO As New FileInfo(filePath)
            Return calculate_file_crc(msgINFO)
        ElseIf repo_type = header.RepoType.MSG Then
            filePath = Funzioni.ProjMan.get_repo_entry(repo_type, fileName, _plant)
            filePath = Path.Combine(_plant.AudioPath, filePath & ".zac")
            Dim msgINFO As New FileInfo(filePath)
            If is_mzv2 Then
                Return calculate_file_FirstLastPage_crc_mp3(msgINFO)
            Else
                Return calculate_file_FirstLastPage_crc(msgINFO)
            End If

        End If
        Return Nothing
    End Function

    Public Function calculate_file_crc(ByVal fI As FileInfo) As Types.tCRC
        ' Adds every byte of the file. bytes keeps the low two bytes of the sum,
        ' little-endian, so a file holding 0x10 and 0x20 gives value 48 and bytes {48, 0}.
        Dim fCRC As Types.tCRC : fCRC.value = 0 : fCRC.bytes = New Byte(1) {}
        Using fS As Stream = fI.OpenRead
        For i = 1 To fI.Length
            fCRC.value += fS.ReadByte
        Next
        End Using
        Buffer.BlockCopy(BitConverter.GetBytes(fCRC.value), 0, fCRC.bytes, 0, 2)
        Return fCRC
    End Function

    Public Function calculate_file_256crc(ByVal fI As FileInfo) As Types.tCRC
        ' Same sum, limited to the first 256 bytes, or the whole file when it is shorter.
        Dim fCRC As Types.tCRC : fCRC.value = 0 : fCRC.bytes = New Byte(1) {}
        Using fS As Stream = fI.OpenRead
        Dim num As Integer = 256
        If fI.Length < 256 Then
            num = CInt(fI.Length)
        End If
        For i = 1 To num '256 byte
            fCRC.value += fS.ReadByte
        Next
        End Using
        Buffer.BlockCopy(BitConverter.GetBytes(fCRC.value), 0, fCRC.bytes, 0, 2)
        Return fCRC
    End Function

    Public Function calculate_file_LastPage_crc(ByVal fI As FileInfo) As Types.tCRC
        Dim fCRC As Types.tCRC : fCRC.value = 0 : fCRC.bytes = New Byte(1) {}
        Using fS As Stream = fI.OpenRead
        Dim num As Integer = 256
        ' The offset equals Length - 256, so the last 256 bytes are summed; a 1000-byte file
        ' is read from 744. Files shorter than 256 bytes give a negative offset, which Seek
        ' rejects.
        Dim offset As Double = (fI.Length / 256 - 1) * 256
        fS.Seek(offset, SeekOrigin.Begin)

        For i = 1 To num '256 byte
            fCRC.value += fS.ReadByte
        Next
        End Using
        Buffer.BlockCopy(BitConverter.GetBytes(fCRC.value), 0, fCRC.bytes, 0, 2)
        Return fCRC
    End Function

    Public Function calculate_file_FirstLastPage_crc(ByVal fI As FileInfo) As Types.tCRC
        ' Sums the first 256 bytes, then the last whole 256-byte page. For 1000 bytes that
        ' page starts at (3 - 1) * 256 = 512, so bytes 768..999 are left out. A 300-byte file
        ' counts its first page twice, and the file needs at least 256 bytes for the offset to
        ' be valid.
        Dim fCRC As Types.tCRC : fCRC.value = 0 : fCRC.bytes = New Byte(1) {}
        Dim b As Byte

        Using fS As Stream = fI.OpenRead
        Dim num As Integer = 256
        fS.Seek(0, SeekOrigin.Begin)

        For i = 1 To num '256 byte
            fCRC.value += fS.ReadByte
        Next

        Dim offset As Long = Int((Int(fI.Length / 256) - 1) * 256)
        fS.Seek(offset, SeekOrigin.Begin)

        For i = 1 To num '256 byte
            b = fS.ReadByte
            fCRC.value += b
        Next
        End Using

        Buffer.BlockCopy(BitConverter.GetBytes(fCRC.value), 0, fCRC.bytes, 0, 2)
        Return fCRC
    End Function


    Public Function calculate_file_FirstLastPage_crc_mp3(ByVal fI As FileInfo) As Types.tCRC
        ' Computes the same first-page plus last-whole-page sum as
        ' calculate_file_FirstLastPage_crc, step for step. calculate_crc chooses it when
        ' is_mzv2 is set.
        Dim fCRC As Types.tCRC
        Dim b As Byte
        Dim offset As Long = 0
        fCRC.value = 0 : fCRC.bytes = New Byte(1) {}


        Using fS As Stream = fI.OpenRead
        Dim num As Integer = 256
        fS.Seek(0, SeekOrigin.Begin)

        For i = 1 To num '256 byte
            fCRC.value += fS.ReadByte
        Next

        offset = Int((Int(fI.Length / 256) - 1) * 256)
        fS.Seek(offset, SeekOrigin.Begin)

        For i = 1 To num '256 byte
            b = fS.ReadByte
            fCRC.value += b
        Next
        End Using

        Buffer.BlockCopy(BitConverter.GetBytes(fCRC.value), 0, fCRC.bytes, 0, 2)
        Return fCRC
    End Function
End Module
