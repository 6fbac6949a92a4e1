Imports TORVEREX

Public Class KBDComparer
    ''' <summary>
    ''' The keypad header fields are checked first, with names, notes and Oid trimmed and Nothing
    ''' read as empty; then the keys are compared pairwise in list order.
    ''' </summary>
    Public Shared Function AreEqual(ByVal a As Keyboards.Keyboard, ByVal b As Keyboards.Keyboard) As Boolean

        If Not ComponentComparer.StringEquals(a.name, b.name) Then Return False
        If a.type <> b.type Then Return False

        If a.checkMIC <> b.checkMIC Then Return False
        If a.allChime <> b.allChime Then Return False
        If Not ComponentComparer.StringEquals(a.allChimeName, b.allChimeName) Then Return False

        If a.xPOS <> b.xPOS Then Return False
        If a.yPOS <> b.yPOS Then Return False
        If a.uniqueID <> b.uniqueID Then Return False

        If a.checkMusic <> b.checkMusic Then Return False

        If Not ComponentComparer.StringEquals(a.Oid, b.Oid) Then Return False
        If Not ComponentComparer.StringEquals(a.Notes, b.Notes) Then Return False

        ' Returning True here is final because every other field has already matched; a Nothing
        ' list and a non-Nothing list, even an empty one, count as different.
        If a.keys Is Nothing AndAlso b.keys Is Nothing Then
            Return True
        ElseIf a.keys Is Nothing OrElse b.keys Is Nothing Then
            Return False
        End If
        If a.keys.Count <> b.keys.Count Then Return False

        For i As Integer = 0 To a.keys.Count - 1
            If Not AreKeysEqual(a.keys(i), b.keys(i)) Then Return False
        Next


        Return True
    End Function

    ''' <summary>
    ''' When both payloads exist they must match. The full exec pack is compared only if either key
    ''' is enabled, so two disabled keys with, say, different priorities still count as equal.
    ''' </summary>
    Private Shared Function AreKeysEqual(ByVal a As TORVEREX.Keyboards.tKey, ByVal b As TORVEREX.Keyboards.tKey) As Boolean

        If a.ENABLE <> b.ENABLE Then Return False
        If a.type <> b.type Then Return False

        If a.exPACK.payload IsNot Nothing AndAlso b.exPACK.payload IsNot Nothing Then
            If Not ComponentComparer.ObjectEquals(a.exPACK.payload, b.exPACK.payload) Then Return False
        End If
        ' If both keys have ENABLE 0, the exec pack is skipped; if one has ENABLE 1, every
        ' exec-pack field must match, and the payload is checked again.
        If (a.ENABLE <> 0 OrElse b.ENABLE <> 0) AndAlso Not AreExecPacksEqual(a.exPACK, b.exPACK) Then Return False


        If a.DURATION <> b.DURATION Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Differs from ComponentComparer.AreExecPackEqual: strings here are trimmed, and isEthernet is
    ''' not compared.
    ''' </summary>
    Private Shared Function AreExecPacksEqual(ByVal a As TORVEREX.exec_pack.execPack, ByVal b As TORVEREX.exec_pack.execPack) As Boolean
        If a.priority <> b.priority Then Return False
        If a.type <> b.type Then Return False
        If Not ComponentComparer.ObjectEquals(a.payload, b.payload) Then Return False
        If Not ComponentComparer.StringEquals(a.destination, b.destination) Then Return False
        If Not ComponentComparer.StringEquals(a.ex_mode, b.ex_mode) Then Return False
        If Not ComponentComparer.StringEquals(a.name, b.name) Then Return False
        If a.isALARM <> b.isALARM Then Return False
        If a.isValid <> b.isValid Then Return False
        If Not ComponentComparer.StringEquals(a.destinationOid, b.destinationOid) Then Return False

        Return True
    End Function
End Class
