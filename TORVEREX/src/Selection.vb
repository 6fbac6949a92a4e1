Imports System.Xml

Public Module Selection
    ''' <summary>
    ''' Holds the selector entries and a free-text note. init must run before use, because the list
    ''' is otherwise Nothing, and copies of this structure share the same list.
    ''' </summary>
    Structure DabTable
        Private DAB As List(Of tDABENTRY)
        Private Notes As String
        Public Sub init()
            DAB = New List(Of tDABENTRY)
            Notes = ""
        End Sub
        ''' <summary>
        ''' Returns the ids of entries that exist but are unused, that is, whose destination is
        ''' "empty". Unlike GetValidIdList, it leaves out ids that have no entry at all.
        ''' </summary>
        Public Function get_valid_id() As List(Of Integer)

            Dim result = New List(Of Integer)
            For Each _entry In DAB
                If _entry.isUsed = False Then
                    result.Add(_entry.get_id)
                End If
            Next

            Return result
        End Function
        Public Sub addDabNote(note As String)
            Notes = note
        End Sub
        Public Function getDabNote() As String
            Return Notes
        End Function
        ''' <summary>
        ''' Starts from every id from 1 to 999 and removes the ids of used entries, so ids with no
        ''' entry and ids of unused entries both count as free. With id 5 used and id 6 empty, the
        ''' result holds 1 to 999 except 5.
        ''' </summary>
        Public Function GetValidIdList() As List(Of Integer)
            Dim res = New List(Of Integer)

            res = Enumerable.Range(1, 999).ToList

            For Each _entry In DAB
                If _entry.isUsed Then
                    res.Remove(_entry.get_id)
                End If
            Next
            Return res
        End Function
        Public Function get_all() As List(Of tDABENTRY)
            Return DAB
        End Function
        Public Sub set_all(a As List(Of tDABENTRY))
            DAB = a
        End Sub
        ''' <summary>
        ''' id is a position in the list, not a selector id; an out-of-range position throws
        ''' ArgumentOutOfRangeException.
        ''' </summary>
        Public Function get_entry(id As Integer) As tDABENTRY

            Return DAB(id)

        End Function

        ''' <summary>
        ''' When no entry has that selector id, FirstOrDefault returns a default tDABENTRY with id
        ''' 0, a Nothing destination and used False.
        ''' </summary>
        Public Function getEntryBySelId(id As Integer) As tDABENTRY

            Return DAB.FirstOrDefault(Function(x) (x.get_id = id))

        End Function

        ''' <summary>
        ''' Entries are matched by destination string, not by id. Storing an entry therefore
        ''' replaces whichever entry already has the same destination, even if its id differs.
        ''' </summary>
        Public Sub set_entry(entry As tDABENTRY)

            Dim a = entry.get_dest
            Dim b = entry.get_id

            Dim index = DAB.FindIndex(Function(e) e.get_dest = entry.get_dest)

            If index >= 0 Then
                ' Replace the existing element with the same dest
                DAB(index) = entry
            Else
                ' Append the new element if dest is not found
                DAB.Add(entry)
            End If

        End Sub
        ''' <summary>
        ''' Same replace-or-append rule as set_entry, but matched by selector id.
        ''' </summary>
        Public Sub set_destById(entry As tDABENTRY)

            Dim a = entry.get_dest
            Dim b = entry.get_id

            Dim index = DAB.FindIndex(Function(e) e.get_id = entry.get_id)

            If index >= 0 Then
                ' Replace the existing element with the same id
                DAB(index) = entry
            Else
                ' Append the new element if id is not found
                DAB.Add(entry)
            End If

        End Sub
        ''' <summary>
        ''' Removes only the first entry whose destination equals the given one, and reports the
        ''' outcome on the console.
        ''' </summary>
        Public Sub remove_entry(entry As tDABENTRY)

            Dim index = DAB.FindIndex(Function(e) e.get_dest = entry.get_dest)

            If index >= 0 Then
                ' Remove the element at the specified index
                DAB.RemoveAt(index)
                Console.WriteLine("Entry removed successfully.")
            Else
                Console.WriteLine("Entry not found. Nothing was removed.")
            End If

        End Sub

        Public Sub AddEntry(entry As tDABENTRY)
            DAB.Add(entry)
        End Sub

        ''' <summary>
        ''' plantId 0 writes every entry. Otherwise an entry is written when the text before its
        ''' first colon is an integer equal to plantId, or, when that text is not an integer, when
        ''' the destination starts with "G". With plantId 3, "3:2:1 - Hall" and "G:1:1" are written
        ''' while "4:1:1" and "empty" are not. The Notes element always follows the entries.
        ''' </summary>
        Public Sub save_xml(ByRef writer As XmlTextWriter, Optional plantId As Integer = 0)


            For Each entry In DAB
                Select Case plantId
                    Case 0
                        entry.save_xml(writer)

                    Case Else
                        Dim _oid As Integer
                        If Integer.TryParse(entry.get_dest.Split(":")(0), _oid) Then

                            If _oid = plantId Then
                                entry.save_xml(writer)
                            End If

                        ElseIf entry.get_dest.StartsWith("G") Then
                            entry.save_xml(writer)
                        End If

                End Select

            Next

            'Notes
            writer.WriteStartElement("Notes")
            If String.IsNullOrEmpty(Notes) Then
                ' If Notes is Empty or Nothing, write an empty element
                writer.WriteString("")
            Else
                ' If Notes has a value, write its value
                writer.WriteString(Notes)
            End If
            writer.WriteEndElement()

        End Sub

        Public Sub DeleteAllDabs()
            DAB.Clear
        End Sub

        ''' <summary>
        ''' Clears the table, then rebuilds it from every child except Notes. The id is read from
        ''' the element name after its two-character prefix, so "ID12" gives 12; ids above 999 are
        ''' skipped, and a non-numeric name makes CInt throw. Entries go through set_destById, so
        ''' children with the same id end up as one entry,
        ''' with the later one replacing the earlier in place.
        ''' </summary>
        Public Sub load_xml(ByRef mySEL As XmlNode)

            init()
            For Each node As XmlNode In mySEL.ChildNodes

                If node.Name = "Notes" Then Continue For

                Dim myNewDabEntry As tDABENTRY = New tDABENTRY
                Dim a = CInt(node.Name.Substring(2))
                If a <= 999 Then
                    myNewDabEntry.load_xml(node)

                    set_destById(myNewDabEntry)
                End If
            Next

            'notes
            Dim notesNode As XmlNode = mySEL.SelectSingleNode("Notes")
            ' A missing or empty Notes element leaves Notes as "" rather than Nothing.
            If notesNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(notesNode.InnerText) Then
                Notes = notesNode.InnerText
            Else
                Notes = ""
            End If

        End Sub

    End Structure
    ''' <summary>
    ''' One selector: its id, its destination text and whether it is used. The text "empty" marks an
    ''' unused entry, and the address part of a destination is the text before the first "-".
    ''' </summary>
    Structure tDABENTRY
        Private selId As Integer
        Private destination As String
        Private used As Boolean
        Public Sub init(_selid As Integer)
            selId = _selid
            destination = "empty"
            used = False
        End Sub
        Public Sub clear_dest()
            destination = "empty"
            used = False
        End Sub
        ''' <summary>
        ''' Marks the entry used even while the destination may still be "empty".
        ''' </summary>
        Public Sub set_id(id As Integer)
            selId = id
            used = True
        End Sub
        ''' <summary>
        ''' Only the exact, case-sensitive text "empty" clears the used flag; any other text marks
        ''' the entry used.
        ''' </summary>
        Public Sub set_dest(dest As String)
            destination = dest
            If destination.Equals("empty") Then
                used = False
            Else
                used = True
            End If
        End Sub
        Public Function get_dest() As String
            Return destination
        End Function
        ''' <summary>
        ''' For "3:2:1 - Hall" it returns "3:2:1": the text before the first hyphen, with all spaces
        ''' removed.
        ''' </summary>
        Public Function get_oid() As String

            If destination Is Nothing Then
                Return String.Empty
            End If

            Return destination.Split("-")(0).Replace(" ", "")

        End Function

        ''' <summary>
        ''' True only for the group addresses "G:1:1" and "GL:1:1", after the same trimming as
        ''' get_oid.
        ''' </summary>
        Public Function IsAll() As Boolean

            If destination Is Nothing Then
                Return False
            End If
            Dim addr As String = destination.Split("-")(0).Replace(" ", "")

            If addr = "G:1:1" OrElse addr = "GL:1:1" Then
                Return True
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Addresses starting with "G" are returned unchanged. For any other address the first
        ''' colon field is replaced by "1", so "3:2:1 - Hall" gives "1:2:1", and an address without
        ''' colons, such as "5", gives "1".
        ''' </summary>
        Public Function get_addr() As String

            Dim addr As String = destination.Split("-")(0).Replace(" ", "")

            If addr.StartsWith("G") Then
                Return addr
            Else
                Dim PlantAddr As String() = {"1"}
                Dim addrParts As String() = addr.Split(":")
                Dim numbersAfterFirst As IEnumerable(Of String) = addrParts.Skip(1)

                ' Concatenate 1: with the numbers after the first element of the array
                Dim newArray As IEnumerable(Of String) = PlantAddr.Concat(numbersAfterFirst)

                Return String.Join(":", newArray)
            End If

        End Function
        Public Function isUsed() As Boolean
            Return used
        End Function
        Public Function get_id() As Integer
            Return selId
        End Function
        ''' <summary>
        ''' Writes an element named "ID" plus the id, with text "DEST" plus the destination; for
        ''' example, ID7 contains "DEST3:2:1". load_xml strips those two prefixes to restore the
        ''' values.
        ''' </summary>
        Public Sub save_xml(ByRef writer As XmlTextWriter)
            writer.WriteStartElement("ID" & selId.ToString)
            writer.WriteString("DEST" & destination)
            writer.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Calls init before set_dest, so the id is set first and the used flag then depends only
        ''' on the destination; "DESTempty" reloads as unused.
        ''' </summary>
        Public Sub load_xml(myEntry As XmlNode)

            init(CInt(myEntry.Name.Substring(2)))
            set_dest(myEntry.InnerText.Substring(4))

        End Sub

    End Structure

End Module
