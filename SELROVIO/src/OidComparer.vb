Public Class OidComparer
    Implements IComparer(Of String)

    Public Function Compare(x As String, y As String) As Integer Implements IComparer(Of String).Compare
        ' Every part must parse as an Int32, so an empty string, a blank segment such as
        ' "1::2", or an oversized number throws.
        Dim xParts As Integer() = x.Split(":"c).Select(Function(part) Integer.Parse(part)).ToArray()
        Dim yParts As Integer() = y.Split(":"c).Select(Function(part) Integer.Parse(part)).ToArray()

        For i As Integer = 0 To Math.Min(xParts.Length, yParts.Length) - 1
            ' Compared as numbers, "1:10" sorts after "1:9".
            Dim result As Integer = xParts(i).CompareTo(yParts(i))
            If result <> 0 Then
                Return result
            End If
        Next
        ' With an equal shared prefix, "1:2" (2 parts) precedes "1:2:0" (3 parts).
        Return xParts.Length.CompareTo(yParts.Length)
    End Function

End Class
