Imports TORVEREX

Public Class MMLComparer
    ''' <summary>
    ''' Name, slot and bus are compared trimmed; the equaliser, volume, integrity and en_mvl
    ''' settings must match exactly.
    ''' </summary>
    Public Shared Function AreEqual(ByVal a As MmlModule.MmlBus, ByVal b As MmlModule.MmlBus) As Boolean
        If Not StringEquals(a.name, b.name) Then Return False
        If Not StringEquals(a.slotZac, b.slotZac) Then Return False
        If Not StringEquals(a.fakeBus, b.fakeBus) Then Return False

        If a.eq_bass <> b.eq_bass Then Return False
        If a.eq_treb <> b.eq_treb Then Return False
        If a.eq_mid <> b.eq_mid Then Return False
        If a.eq_vol <> b.eq_vol Then Return False

        If a.out_vol <> b.out_vol Then Return False
        If a.integrita_ctrl <> b.integrita_ctrl Then Return False
        If a.en_mvl <> b.en_mvl Then Return False

        If Not StringEquals(a.Oid, b.Oid) Then Return False
        If Not StringEquals(a.Notes, b.Notes) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Trims both sides and reads Nothing as "", then compares ordinally: " Zone1" equals "Zone1 ",
    ''' but "zone1" does not.
    ''' </summary>
    Private Shared Function StringEquals(ByVal s1 As String, ByVal s2 As String) As Boolean
        Return String.Equals(If(s1 Is Nothing, "", s1.Trim()), If(s2 Is Nothing, "", s2.Trim()), StringComparison.Ordinal)
    End Function
End Class
