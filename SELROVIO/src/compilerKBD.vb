Imports TORVEREX.tre
Imports TORVEREX.header
Imports TORVEREX.notification
Imports TORVEREX.pulse
Imports TORVEREX.plant
Imports TORVEREX.kbd
Imports TORVEREX.dev
Module compilerKBD
    '---------------------------------------------------------------
    Private _plant As tPLANT
    Friend Sub SetPlant(plant As tPLANT)
        _plant = plant
    End Sub
    '---------------------------------------------------------------
    Public Function analyzeKBD(coll As List(Of tKBD), bIMP As Byte) As Boolean
        ' As compilerSLOT.analyzeMIU: one event per enabled key with a destination compiled here,
        ' then the keypad record. Key events are type 6, numbered from 1 and flagged as keys, the
        ' form LoopCompiler's LoopBinaryWrite and LoopBinaryNone look for.
        Dim k_data_bits(1) As Byte
        Try
            For Each kb As tKBD In coll
                Dim k_bid As Byte = convKBD_BUSID(kb.get_bus(), kb.get_id())
                Dim kKS As List(Of tKey) = kb.get_keys()
                For i = 0 To kKS.Count - 1
                    Dim ep = kKS(i).exPACK
                    If kKS(i).ENABLE = KEYEN.ENABLED AndAlso Not String.IsNullOrEmpty(ep.destination) AndAlso (Not kb.Oid.StartsWith("1") OrElse ep.destination.StartsWith("1") OrElse ep.destination.StartsWith("G")) Then
                        compileEVENT(bIMP, SOURCE_TYPE.busMNL_AUDIO, k_bid, i + 1, setOPT_EV(ep), setEP_ID(compilePE(ep)), setDT_ID(compileADDR(ep.destination, ep.destination)), k_data_bits, True)
                    End If
                Next
                convKBD(kb)
            Next
            Return True
        Catch ex As Exception
            TORVEREX.FlyoutMessageHelper.Show("Error", "An error occurred while analyseKbd :." + ex.Message, TORVEREX.FlyoutMessageHelper.FlyoutMessageType.Error)
            Return False
        End Try
    End Function
    '---------------------------------------------------------------
    Public Sub convKBD(KBD As tKBD)
        ' Each call appends one 32-byte record produced by convK to the shared tableKBD, so the
        ' order in which keypads are passed decides their order in the table.
        tableKBD = ArrayConcat(tableKBD, convK(KBD))
    End Sub
    '---------------------------------------------------------------
    Public Function convKBD_BUSID(b As String, i As String) As Byte
        ' Packs the bus into the top bit and the keypad id into the low seven bits, for example
        ' bus "1" and id "5" give 1 * 128 + 5 = 133. Only bus 0 or 1 with id 0 to 127 fits in one
        ' byte, and a larger sum makes CByte throw OverflowException.
        Return CByte(CByte(b) * &H80 + CByte(i))
    End Function
    '---------------------------------------------------------------
    Public Function getKBDTYPE(kbd As tKBD) As Byte
        ' Maps the keypad model to the device type code; CMP_ESP32 and the smart Wi-Fi models
        ' share code 1, and any model not listed gets 255.
        Select Case kbd.type
            Case KbdType.BPT7V2
                Return 3
            Case KbdType.CMP_ESP32
                Return 1
            Case KbdType.CMP_ESP32_OLD
                Return 2
            Case KbdType.VIMAR_SMARTWIFI_RELAY_1, KbdType.VIMAR_SMARTWIFI_RELAY_2, KbdType.VIMAR_SMARTWIFI_LIGHT, KbdType.VIMAR_SMARTWIFI_SHUTTER
                Return 1
            Case KbdType.BM7V2
                Return compilerKBD.BM7V2Type(kbd)
            Case KbdType.VALUE_BTN, KbdType.VALUE_IND
                Return compilerKBD.getValueType(kbd)
            Case Else
                Return 255
        End Select
    End Function
    '---------------------------------------------------------------
    Public Function BM7V2Type(k As tKBD) As Byte
        ' Counts keys from 1, so keys 8 to 14 are the ones convBM7V2KEYCONF puts on the right
        ' side; for example, with key 9 enabled the result is 14, and with only keys 1 to 7
        ' enabled it is 103.
        Dim i As Integer = 1

        For Each key In k.keys
            If i >= 8 AndAlso i <= 14 AndAlso key.ENABLE Then Return 14
            i += 1
        Next

        Return 103
    End Function
    '---------------------------------------------------------------
    Public Function getValueType(k As tKBD) As Byte
        ' VALUE_BTN checks only the second key, so it needs at least two keys; VALUE_IND checks
        ' the sixth to tenth keys (Skip 5, Take 5), and fewer keys simply give fewer candidates.
        ' Any other type falls through and returns 0.
        If k.type = KbdType.VALUE_BTN Then
            If k.keys(1).ENABLE Then
                Return 11
            Else
                Return 6
            End If
        ElseIf k.type = KbdType.VALUE_IND Then
            Dim _KEY As IEnumerable(Of tKey) = k.keys.Skip(5).Take(5)
            If _KEY.Any(Function(x) x.ENABLE = True) Then
                Return 13
            Else
                Return 5
            End If
        End If
    End Function
    '---------------------------------------------------------------
    Public Function convK(k As tKBD) As Byte()
        Dim bK(0 To 31) As Byte
        Dim bC(0 To 15) As Byte

        Dim bBUSID As Byte = convKBD_BUSID(k.get_bus(), k.get_id())
        Dim bNAME() As Byte = convNAME(k.name)
        Dim bKeyCONF(0 To 2 * k.keys.Count - 1) As Byte
        Dim bKTYPE As Byte

        bKTYPE = getKBDTYPE(k)
        ' The flags are added on top of the type code, for example BPT7V2 with both checks gives 3
        ' + &H10 + &H20 = &H33.
        If k.checkMIC AndAlso bKTYPE <> 255 Then bKTYPE += &H10 ' se voglio aggiunger il controlla mic
        If k.checkMusic AndAlso bKTYPE <> 255 Then bKTYPE += &H20 ' se voglio aggiunger il controlla musica

        If k.type = KbdType.BM7V2 Then
            bKeyCONF = convBM7V2KEYCONF(k.keys)
        Else
            bKeyCONF = convKEYCONF(k)
        End If

        ' The same counter is the write position for PackBytes, so it is reset before packing the
        ' key block and again before building the record.
        Dim i As Integer = 0
        PackBytes(bC, bKeyCONF, i)

        i = 0
        ' The field order is the record layout: bus/id byte, type byte, name, then the fixed
        ' 16-byte key block.
        PackBytes(bK, bBUSID, i)
        PackBytes(bK, bKTYPE, i)
        PackBytes(bK, bNAME, i)
        PackBytes(bK, bC, i)

        Return bK
    End Function
    '---------------------------------------------------------------
    Public Function convBMD2KEYCONF(kKS As List(Of tKey)) As Byte()
        ' Returns 10 bytes: the first BELL key goes to byte 8 and a later BELL key to byte 9, so a
        ' third BELL overwrites the second. Other keys fill the left side first, for example six
        ' keys A to F give A→0, B→2, C→4, D→6, E→1, F→3. Right-side keys beyond the fourth get no
        ' slot. Unfilled bytes stay 0, unlike the &HFF that marks a mute key.
        Dim bKEY(0 To 9) As Byte
        Dim left, right As New List(Of tKey)
        Dim bell As tKey? = Nothing
        Dim intercom As tKey? = Nothing

        ' separo i pulsanti ciampanello e citofono dagli altri, negli altri metto il left e il right fino a 4 per lato
        For Each k As tKey In kKS
            If k.type = KeyType.BELL Then
                If Not bell.HasValue Then
                    bell = k
                Else
                    intercom = k
                End If
                Continue For
            End If
            If left.Count < 4 Then left.Add(k) Else right.Add(k)
        Next

        'LEFT 
        '  PULSANTI(oCC = left n per generare i corretti indici i        0 2  4  6
        For i = 0 To 3
            If (i < left.Count) Then
                bKEY(i * 2 + 0) = convKEYCFG(left(i))
            End If

            'RIGHT 
            '   PULSANTI: oCC = right, n per generare i corretti indici    1 3  5  7
            If (i < right.Count) Then
                bKEY(i * 2 + 1) = convKEYCFG(right(i))
            End If
        Next

        ' inserisco in fondo i ser dell'intercomunicante e della suoneria
        If bell.HasValue Then bKEY(8) = convKEYCFG(bell.Value)
        If intercom.HasValue Then bKEY(9) = convKEYCFG(intercom.Value)

        Return bKEY
    End Function
    '---------------------------------------------------------------
    Public Function convBM7V2KEYCONF(kKS As List(Of tKey)) As Byte()
        ' The array has one byte per key, but at least 14 bytes, since the writes reach index 12
        ' once seven keys are on the left and index 13 with seven on the right.
        Dim bKEY(0 To Math.Max(13, kKS.Count - 1)) As Byte
        Dim left, right As New List(Of tKey)

        ' divido i pulsanti tra left e right, fino a 7 per lato
        For Each k As tKey In kKS
            If left.Count < 7 Then left.Add(k) Else right.Add(k)
        Next

        'LEFT 
        '  PULSANTI(oCC = left n per generare i corretti indici i        0 2  4  6  8 10 12
        For i = 0 To 6
            If (i < left.Count) Then
                bKEY(i * 2 + 0) = convKEYCFG(left(i))
            End If

            'RIGHT 
            '   PULSANTI: oCC = right, n per generare i corretti indici    1 3  5  7  9 11 13
            If (i < right.Count) Then
                bKEY(i * 2 + 1) = convKEYCFG(right(i))
            End If
        Next

        Return bKEY
    End Function
    '---------------------------------------------------------------
    Public Function convKEYCONF(k As tKBD) As Byte()
        Dim kKS As List(Of tKey) = k.keys

        Select Case k.type
            Case KbdType.VALUE_IND
                Return convBMD2KEYCONF(k.keys)
            Case KbdType.VALUE_BTN ' pulsante singolo
                ' Single-button keypads get one contiguous byte per key.
                Dim bKEY(0 To kKS.Count - 1) As Byte

                For i = 0 To kKS.Count - 1
                    bKEY(i) = convKEYCFG(kKS(i))
                Next
                Return bKEY
            Case Else
                ' Other models use two bytes per key, with the setting in the even byte and the
                ' odd byte left 0.
                Dim bKEY(0 To 2 * kKS.Count - 1) As Byte

                For i = 0 To kKS.Count - 1
                    bKEY(i * 2) = convKEYCFG(kKS(i))
                Next
                Return bKEY
        End Select

    End Function
    '---------------------------------------------------------------
    Public Function convKEYCFG(k As tKey) As Byte
        ' se la relazione è vuota, è considerato mute
        If String.IsNullOrEmpty(k.exPACK.destination) Then Return &HFF

        ' Only the exact strings "PTT" (1) and "ONOFF" (2) are recognised; any other mode gives
        ' &HFF, the same value as a key with no destination.
        Select Case k.exPACK.ex_mode
            Case "PTT"      ' PTT
                Return 1
            Case "ONOFF"    ' TOGGLE
                Return 2
            Case Else
                Return &HFF
        End Select
    End Function
    '---------------------------------------------------------------
End Module
