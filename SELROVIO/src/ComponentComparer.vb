Imports TORVEREX

''' <summary>
''' Shared equality and copy helpers; the keypad and module comparers call these to tell whether
''' settings changed.
''' </summary>
Public Class ComponentComparer
    ''' <summary>
    ''' This is ordinal and case-sensitive with no trimming, so Nothing equals only Nothing, and "A"
    ''' differs from "A ", unlike StringEquals below.
    ''' </summary>
    Public Shared Function AreStringsEqual(a As String, b As String) As Boolean
        Return String.Equals(a, b)
    End Function

    Public Shared Function AreBytesEqual(a As Byte, b As Byte) As Boolean
        Return a = b
    End Function

    Public Shared Function AreIntegersEqual(a As Integer, b As Integer) As Boolean
        Return a = b
    End Function

    Public Shared Function AreBooleansEqual(a As Boolean, b As Boolean) As Boolean
        Return a = b
    End Function

    ''' <summary>
    ''' Messages differ if the enable flags differ; otherwise file names are trimmed, with Nothing
    ''' read as empty, so Nothing, "" and "  " all match.
    ''' </summary>
    Public Shared Function AreMsgEqual(a As Types.MessageSettings, b As Types.MessageSettings) As Boolean
        If a.enable <> b.enable Then Return False
        Dim na As String = If(a.msgfile, "").Trim()
        Dim nb As String = If(b.msgfile, "").Trim()
        Return String.Equals(na, nb, StringComparison.Ordinal)
    End Function

    ''' <summary>
    ''' The four scalar settings are checked first, and only then is the exec pack compared field by
    ''' field.
    ''' </summary>
    Public Shared Function AreGpiEqual(a As Types.gpiconf, b As Types.gpiconf) As Boolean
        If a.ENABLE <> b.ENABLE Then Return False
        If a.MODE <> b.MODE Then Return False
        If a.TRIGGER <> b.TRIGGER Then Return False
        If a.AUDIOLEN <> b.AUDIOLEN Then Return False

        Return AreExecPackEqual(a.exPack, b.exPack)
    End Function

    ''' <summary>
    ''' Builds a new soundPak with the same scalar settings and a new seq array of new audioInfo
    ''' entries, so replacing an element in the copy leaves the original's array alone; a Nothing
    ''' seq stays Nothing.
    ''' </summary>
    Public Shared Function CopySoundPak(ByVal original As exec_pack.soundPak) As exec_pack.soundPak
        Dim temp As New exec_pack.soundPak With {
        .Volume = original.Volume,
        .mid = original.mid,
        .treb = original.treb,
        .bass = original.bass,
        .playmode = original.playmode,
        .miu_addr = original.miu_addr,
        .miu_mask = original.miu_mask
    }
        If original.seq IsNot Nothing Then
            Dim len As Integer = original.seq.Length
            ' ReDim to len - 1 gives len slots, so an empty source seq gives an empty array rather
            ' than Nothing.
            ReDim temp.seq(len - 1)
            For i As Integer = 0 To len - 1
                temp.seq(i) = New exec_pack.audioInfo() With {.type = original.seq(i).type, .info = original.seq(i).info}
            Next
        End If
        Return temp
    End Function

    Public Shared Function CopyGpi(ByVal original As Types.gpiconf) As Types.gpiconf
        Dim temp As New Types.gpiconf
        temp.ENABLE = original.ENABLE
        temp.MODE = original.MODE
        temp.TRIGGER = original.TRIGGER
        temp.AUDIOLEN = original.AUDIOLEN
        temp.exPack.priority = original.exPack.priority
        temp.exPack.type = original.exPack.type
        ' A soundPak payload is rebuilt through CopySoundPak so the copy has its own seq array;
        ' any other payload is assigned as it is.
        If TypeOf original.exPack.payload Is exec_pack.soundPak Then
            temp.exPack.payload = CopySoundPak(original.exPack.payload)
        Else
            temp.exPack.payload = original.exPack.payload
        End If
        temp.exPack.destination = original.exPack.destination
        temp.exPack.ex_mode = original.exPack.ex_mode
        temp.exPack.name = original.exPack.name
        temp.exPack.isALARM = original.exPack.isALARM
        temp.exPack.isEthernet = original.exPack.isEthernet
        temp.exPack.isValid = original.exPack.isValid
        temp.exPack.destinationOid = original.exPack.destinationOid
        Return temp
    End Function

    ''' <summary>
    ''' Copies a key in the same way as CopyGpi: the exec pack is built in a local and assigned at
    ''' the end, and only a soundPak payload gets a fresh copy.
    ''' </summary>
    Public Shared Function copyKey(ByVal original As TORVEREX.Keyboards.tKey) As TORVEREX.Keyboards.tKey
        Dim temp As New TORVEREX.Keyboards.tKey
        temp.ENABLE = original.ENABLE
        temp.type = original.type
        temp.DURATION = original.DURATION

        Dim t As exec_pack.execPack = original.exPACK
        Dim p As New exec_pack.execPack
        p.priority = t.priority
        p.type = t.type
        If TypeOf original.exPACK.payload Is exec_pack.soundPak Then
            p.payload = CopySoundPak(original.exPACK.payload)
        Else
            p.payload = original.exPACK.payload
        End If

        p.destination = t.destination
        p.ex_mode = t.ex_mode
        p.name = t.name
        p.isALARM = t.isALARM
        p.isEthernet = t.isEthernet
        p.isValid = t.isValid
        p.destinationOid = t.destinationOid
        temp.exPACK = p
        Return temp
    End Function

    ''' <summary>
    ''' Strings are compared with the VB &lt;&gt; operator, which treats Nothing and "" as equal but
    ''' does not trim. Unlike KBDComparer's own version, isEthernet is also checked here.
    ''' </summary>
    Public Shared Function AreExecPackEqual(a As exec_pack.execPack, b As exec_pack.execPack) As Boolean
        If a.priority <> b.priority Then Return False
        If a.type <> b.type Then Return False

        ' This goes through ObjectEquals, so two sound payloads are compared by their contents and
        ' not by the objects' own Equals.
        If Not ObjectEquals(a.payload, b.payload) Then Return False
        If a.destination <> b.destination Then Return False
        If a.ex_mode <> b.ex_mode Then Return False
        If a.name <> b.name Then Return False
        If a.isALARM <> b.isALARM Then Return False
        If a.isEthernet <> b.isEthernet Then Return False
        If a.isValid <> b.isValid Then Return False
        If a.destinationOid <> b.destinationOid Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Nothing matches only Nothing. Two soundPaks are compared field by field, and any other pair
    ''' falls back to o1.Equals(o2).
    ''' </summary>
    Public Shared Function ObjectEquals(o1 As Object, o2 As Object) As Boolean
        If o1 Is Nothing AndAlso o2 Is Nothing Then Return True
        If o1 Is Nothing OrElse o2 Is Nothing Then Return False
        If TypeOf o1 Is exec_pack.soundPak AndAlso TypeOf o2 Is exec_pack.soundPak Then
            Return AreSoundPaksEqual(CType(o1, exec_pack.soundPak), CType(o2, exec_pack.soundPak))
        End If
        Return o1.Equals(o2)
    End Function

    ''' <summary>
    ''' seq is compared in order, slot by slot. A Nothing seq matches only a Nothing seq, so Nothing
    ''' against an empty array counts as different, and lengths 2 and 3 fail at the length check.
    ''' </summary>
    Public Shared Function AreSoundPaksEqual(a As exec_pack.soundPak, b As exec_pack.soundPak) As Boolean
        If a.Volume <> b.Volume Then Return False
        If a.mid <> b.mid Then Return False
        If a.treb <> b.treb Then Return False
        If a.bass <> b.bass Then Return False
        If a.playmode <> b.playmode Then Return False
        If a.miu_addr <> b.miu_addr Then Return False
        If a.miu_mask <> b.miu_mask Then Return False

        If a.seq Is Nothing AndAlso b.seq Is Nothing Then
            Return True
        ElseIf a.seq Is Nothing OrElse b.seq Is Nothing Then
            Return False
        End If

        If a.seq.Length <> b.seq.Length Then Return False

        For i As Integer = 0 To a.seq.Length - 1
            If Not AreAudioInfosEqual(a.seq(i), b.seq(i)) Then Return False
        Next

        Return True
    End Function

    ''' <summary>
    ''' Both sides are trimmed, with Nothing read as "", and compared ordinally: Nothing, "" and "
    ''' " match, but "A" and "a" do not.
    ''' </summary>
    Public Shared Function StringEquals(s1 As String, s2 As String) As Boolean
        Return String.Equals(If(s1, "").Trim(), If(s2, "").Trim(), StringComparison.Ordinal)
    End Function

    ''' <summary>
    ''' For NONE, BEEP, TTS_BEEP and UNKNOWN the info is ignored once the types match; every other
    ''' type compares the trimmed text returned by info.Localize().
    ''' </summary>
    Public Shared Function AreAudioInfosEqual(a As exec_pack.audioInfo, b As exec_pack.audioInfo) As Boolean
        If a.type <> b.type Then Return False
        Select Case a.type
            Case header.AudioType.NONE, header.AudioType.BEEP, header.AudioType.TTS_BEEP, header.AudioType.UNKNOWN
                Return True
            Case Else
                Return StringEquals(a.info.Localize(), b.info.Localize())
        End Select
    End Function

    ''' <summary>
    ''' Both lists must be non-Nothing. The check is order-sensitive and case-sensitive, so
    ''' {"a","b"} and {"b","a"} differ.
    ''' </summary>
    Public Shared Function AreListsEqual(a As List(Of String), b As List(Of String)) As Boolean
        If a.Count <> b.Count Then Return False

        For i As Integer = 0 To a.Count - 1
            If Not String.Equals(a(i), b(i)) Then Return False
        Next

        Return True
    End Function
End Class
