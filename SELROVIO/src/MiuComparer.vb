Imports TORVEREX

Public Class MiuComparer
    ''' <summary>
    ''' Strings go through AreStringsEqual without trimming, so "Out1 " and "Out1" differ and
    ''' Nothing differs from "". The masks are compared as whole bytes, so any one differing bit
    ''' makes the modules unequal.
    ''' </summary>
    Public Shared Function AreEqual(ByVal a As MiuModule.MiuBus, ByVal b As MiuModule.MiuBus) As Boolean
        If Not ComponentComparer.AreStringsEqual(a.id, b.id) Then Return False
        If Not ComponentComparer.AreStringsEqual(a.name, b.name) Then Return False
        If Not ComponentComparer.AreStringsEqual(a.bus, b.bus) Then Return False

        If Not ComponentComparer.AreBytesEqual(a.in_mask, b.in_mask) Then Return False
        If Not ComponentComparer.AreBytesEqual(a.out_mask, b.out_mask) Then Return False
        If Not ComponentComparer.AreBytesEqual(a.used_out_mask, b.used_out_mask) Then Return False

        ' All eight GPI inputs are compared through AreGpiEqual, which covers their settings and
        ' exec packs.
        If Not ComponentComparer.AreGpiEqual(a.gpi_1, b.gpi_1) Then Return False
        If Not ComponentComparer.AreGpiEqual(a.gpi_2, b.gpi_2) Then Return False
        If Not ComponentComparer.AreGpiEqual(a.gpi_3, b.gpi_3) Then Return False
        If Not ComponentComparer.AreGpiEqual(a.gpi_4, b.gpi_4) Then Return False
        If Not ComponentComparer.AreGpiEqual(a.gpi_5, b.gpi_5) Then Return False
        If Not ComponentComparer.AreGpiEqual(a.gpi_6, b.gpi_6) Then Return False
        If Not ComponentComparer.AreGpiEqual(a.gpi_7, b.gpi_7) Then Return False
        If Not ComponentComparer.AreGpiEqual(a.gpi_8, b.gpi_8) Then Return False

        If Not ComponentComparer.AreBooleansEqual(a.out_1, b.out_1) Then Return False
        If Not ComponentComparer.AreBooleansEqual(a.out_2, b.out_2) Then Return False
        If Not ComponentComparer.AreBooleansEqual(a.out_3, b.out_3) Then Return False
        If Not ComponentComparer.AreBooleansEqual(a.out_4, b.out_4) Then Return False

        If Not ComponentComparer.AreStringsEqual(a.UsedOut1, b.UsedOut1) Then Return False
        If Not ComponentComparer.AreStringsEqual(a.UsedOut2, b.UsedOut2) Then Return False
        If Not ComponentComparer.AreStringsEqual(a.UsedOut3, b.UsedOut3) Then Return False
        If Not ComponentComparer.AreStringsEqual(a.UsedOut4, b.UsedOut4) Then Return False

        If Not ComponentComparer.AreStringsEqual(a.Oid, b.Oid) Then Return False
        If Not ComponentComparer.AreStringsEqual(a.Notes, b.Notes) Then Return False

        ' OutputNames comes last, so returning True when both are Nothing is safe; if only one is
        ' Nothing, the modules differ.
        If a.OutputNames Is Nothing AndAlso b.OutputNames Is Nothing Then
            Return True
        ElseIf a.OutputNames Is Nothing OrElse b.OutputNames Is Nothing Then
            Return False
        End If

        ' SequenceEqual compares element by element in order, so the same names in a different
        ' order count as a change.
        If Not a.OutputNames.SequenceEqual(b.OutputNames) Then Return False

        Return True
    End Function
End Class
