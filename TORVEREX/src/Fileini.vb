''' <summary>
''' Loads and saves a text file of bracketed sections and name=value lines as a list of Gruppo
''' objects holding Chiave entries. Carica rebuilds the list from the file, and Salva writes it back
''' in the same layout. GetGruppoByNome looks up a loaded section by its exact Nome.
''' </summary>
Public Class FileIni
    Inherits List(Of Gruppo)

    Private m_nomeFileCompleto As String

    Public Sub New(nomeFileCompleto As String)
        m_nomeFileCompleto = nomeFileCompleto
    End Sub

    Public Function Carica() As Gruppo
        Me.Clear()
        Dim riga As String = ""
        Dim nomeChiave As String = ""
        Dim valoreChiave As String = ""
        Dim gruppoCorrente As Gruppo = Nothing

        Using objReader As IO.TextReader = IO.File.OpenText(m_nomeFileCompleto)
            ' The last ReadLine returns Nothing; VB treats Nothing as equal to "", so that line is
            ' skipped and the loop ends.
            Do While riga IsNot Nothing
                ' read record
                riga = objReader.ReadLine()
                ' process record...

                If riga <> "" Then

                    If riga(0) = "[" And riga(riga.Length - 1) = "]" Then
                        gruppoCorrente = New Gruppo(riga)
                        Me.Add(gruppoCorrente)
                    Else
                        Dim s() As String
                        ' A limit of 2 keeps later equals signs in the value, so "a=b=c" gives "a"
                        ' and "b=c". Lines with no "=" are ignored.
                        s = riga.Split(New Char() {"="c}, 2)
                        If s.Length > 1 Then
                            nomeChiave = s(0)
                            valoreChiave = s(1)
                            gruppoCorrente.Add(New Chiave(nomeChiave, valoreChiave))
                        End If
                    End If
                End If

            Loop
            objReader.Close()
        End Using

        ' This is the last section read, or Nothing when the file has no header line.
        Return gruppoCorrente

    End Function

    Public Sub Salva()
        ' An empty list leaves the existing file untouched instead of truncating it.
        If Me.Count = 0 Then Exit Sub
        Using objWriter As IO.TextWriter = IO.File.CreateText(m_nomeFileCompleto)
            For Each g In Me

                objWriter.WriteLine(g.Nome)

                For Each chiave In g
                    objWriter.WriteLine(chiave.Nome & "=" & chiave.Valore)
                Next
                objWriter.WriteLine("")

            Next
            objWriter.Flush()
            objWriter.Close()
        End Using
    End Sub

    Public Function GetGruppoByNome(nomeGruppo As String) As Gruppo
        For Each gruppo In Me
            ' If two sections share a name, the first one wins.
            If gruppo.Nome = nomeGruppo Then Return gruppo
        Next

        Return Nothing
    End Function

End Class
