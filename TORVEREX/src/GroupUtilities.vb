Imports System.Collections.Generic

Public Module GroupUtilities

    ''' <summary>
    ''' Scans candidate addresses in the order G:1:1, G:1:2 … G:1:15, G:2:1 … G:15:15 and returns
    ''' the first one where neither the G: form nor its GL: twin is in usedFakeBuses or already
    ''' assigned to a queued import group. For example, if G:1:1 and GL:1:2 are used, the result is
    ''' G:1:3. The result is always in G: form, and String.Empty comes back only when all 225 pairs
    ''' are taken.
    ''' </summary>
    Public Function GenerateNextAvailableFakeBus(usedFakeBuses As HashSet(Of String), GroupListToImport As List(Of Group)) As String
        For i = 1 To 15
            For j = 1 To 15
                Dim fakebus = $"G:{i}:{j}"
                Dim loopFakebus = $"GL:{i}:{j}"
                ' Check if the fakebus or loopFakebus is already used
                If Not usedFakeBuses.Contains(fakebus) AndAlso Not usedFakeBuses.Contains(loopFakebus) AndAlso Not GroupListToImport.Any(Function(g) g.fakebus = fakebus OrElse g.fakebus = loopFakebus) Then
                    ' Both prefixes are tested because a G: group and a GL: group with the same
                    ' bus numbers occupy the same slot, so G:1:2 is refused when GL:1:2 exists.
                    Return fakebus
                End If
            Next
        Next
        Return String.Empty
    End Function

    ''' <summary>
    ''' Collects every non-empty fakebus of the given groups into a set that seeds the used-address
    ''' check during import; groups with a null or empty address are skipped and repeated addresses
    ''' collapse to one entry.
    ''' </summary>
    Public Function setUsedFakeBus(GroupList As List(Of Group)) As HashSet(Of String)
        Dim usedFakeBuses As New HashSet(Of String)
        For Each grp As Group In GroupList.ToList()
            If Not String.IsNullOrEmpty(grp.fakebus) Then
                usedFakeBuses.Add(grp.fakebus)
            End If
        Next
        Return usedFakeBuses
    End Function

    ''' <summary>
    ''' Only the first space-separated word is kept as the base, and a trailing integer, if any, is
    ''' the starting number. For example, "Pump 2" gives base "Pump" and number 2, "Main Hall 3"
    ''' gives candidates "Main 3", "Main 4" and so on, and "Pump" gives "Pump 1".
    ''' </summary>
    Private Function GetUniqueGroupName(GroupList As List(Of Group), originalName As String, renamedGroups As HashSet(Of String)) As String
        ' Extract the base name and the number
        Dim baseName As String = originalName.Split(" "c)(0)
        Dim number As Integer
        ' When the last word is not an integer the counting starts at 1, so a plain name becomes
        ' "<name> 1" unless that is taken too.
        If Not Integer.TryParse(originalName.Split(" "c).Last(), number) Then
            number = 1
        End If

        ' Generate a new name by appending or incrementing the number
        Dim newName As String = $"{baseName} {number}"

        ' Ensure the new name doesn't already exist in the current list or have been renamed already
        Dim existingNames As New HashSet(Of String)(GroupList.Select(Function(g) g.name))
        ' The number is raised until the candidate clashes neither with a current project group
        ' nor with a name already given to an earlier imported group. For example, with "Pump 2"
        ' and "Pump 3" both existing, "Pump 2" is renamed "Pump 4".
        While existingNames.Contains(newName) OrElse renamedGroups.Contains(newName)
            number += 1
            newName = $"{baseName} {number}"
        End While

        Return newName
    End Function

    ''' <summary>
    ''' Returns True only when one address has the G: prefix, the other has the GL: prefix, and the
    ''' parts after the prefix match. For example, "G:2:3" and "GL:2:3" give True, while two
    ''' identical "G:2:3" give False because the prefixes do not differ.
    ''' </summary>
    Public Function AreSecondAndThirdIndicesIdentical(fakebus1 As String, fakebus2 As String) As Boolean
        ' Extract and compare the 2nd and 3rd indices of fakebus
        If (fakebus1.StartsWith("G:") AndAlso fakebus2.StartsWith("GL:")) OrElse
           (fakebus1.StartsWith("GL:") AndAlso fakebus2.StartsWith("G:")) Then
            ' Checking "G:" first is unambiguous because "GL:" has L in its second position and
            ' never starts with "G:", so the cut is 2 characters for G: and 3 for GL:.
            Dim parts1 = If(fakebus1.StartsWith("G:"), fakebus1.Substring(2), fakebus1.Substring(3))
            Dim parts2 = If(fakebus2.StartsWith("G:"), fakebus2.Substring(2), fakebus2.Substring(3))
            Return parts1 = parts2
        Else
            Return False
        End If
    End Function


#Region "GRP MANAGER"
    ''' <summary>
    ''' Group is a value type, so every assignment, Hashtable read and For Each variable is a copy.
    ''' However, all copies share the same members List, so member edits made through get_members
    ''' are seen by every copy, while changes to name, fakebus or flags affect only the copy being
    ''' changed.
    ''' </summary>
    Public Structure Group
        Dim name As String
        Dim fakebus As String
        ''' <summary>
        ''' The member list starts as Nothing on a default Group; init_group or one of its variants
        ''' must run before members are added, listed or cleared.
        ''' </summary>
        Public members As List(Of String)
        Dim desc As String
        Dim isLoop As Boolean
        Dim addressBook As String
        Dim isImported As Boolean
        Dim OldFakeBus As String

        ''' <summary>
        ''' Hands out the live list rather than a copy, which lets the import code rewrite members
        ''' in place through Item(i).
        ''' </summary>
        Function get_members() As List(Of String)
            Return members
        End Function

        ''' <summary>
        ''' The old list is emptied before the reference is swapped, so any other Group copy that
        ''' still holds that list sees it become empty.
        ''' </summary>
        Sub set_members(Newmembers As List(Of String))
            clear_members()
            members = Newmembers
        End Sub

        Sub remove_member(dest As String)
            If members IsNot Nothing AndAlso members.Contains(dest) Then
                members.Remove(dest)
            End If
        End Sub

        ''' <summary>
        ''' Keeps only members made entirely of digits and colons. For example, "1:2:3" is kept,
        ''' while a text member such as "Plant/ZAC_0" is dropped.
        ''' </summary>
        Function GetMembersForBuild() As List(Of String)
            Dim filteredMembers As New List(Of String)

            ' Filter members to only include those with fakebus format like "1:1:1"
            For Each member As String In members
                If System.Text.RegularExpressions.Regex.IsMatch(member, "^[0-9:]+$") Then
                    filteredMembers.Add(member)
                End If
            Next

            Return filteredMembers
        End Function

        ''' <summary>
        ''' Empties the shared list in place rather than replacing it, so every copy that shares it
        ''' is affected.
        ''' </summary>
        Sub clear_members()
            members.Clear()
        End Sub

        ''' <summary>
        ''' Resets the members and the import markers; name, desc and isLoop keep whatever values
        ''' they already had.
        ''' </summary>
        Sub init_group(_fakebus As String)
            members = New List(Of String)
            fakebus = _fakebus
            isImported = False
            OldFakeBus = ""
        End Sub

        ''' <summary>
        ''' isLoop is not set here, so on a fresh Group it keeps its default of False, unlike the
        ''' talk-to-all variant below.
        ''' </summary>
        Sub init_group_vvf(_fakebus As String)
            members = New List(Of String)
            fakebus = _fakebus
            name = "vvf"
            desc = "gruppo vigili del fuoco"
        End Sub

        ''' <summary>
        ''' Builds the predefined group that is marked as a loop from the start.
        ''' </summary>
        Sub init_group_talktoall(_fakebus As String)
            members = New List(Of String)
            fakebus = _fakebus
            name = "talk_to_all"
            desc = "gruppo talk to all"
            isLoop = True
        End Sub

        ''' <summary>
        ''' Nothing is silently ignored, so the list never holds a null member.
        ''' </summary>
        Sub add_member(dest As String)
            If dest IsNot Nothing Then
                members.Add(dest)
            End If
        End Sub

        Sub update_members(newMembers As List(Of String))
            members = newMembers
        End Sub

        ''' <summary>
        ''' With plantId 0 every group is written. With any other plantId only some groups are
        ''' written: those whose address starts with G, which are not G:1:1 or GL:1:1, and whose
        ''' numeric members all belong to that plant.
        ''' </summary>
        Sub save_xml(ByRef writer As Xml.XmlTextWriter, Optional plantId As Integer = 0)
            If plantId = 0 Then
                ' The colons in the address are turned into underscores for the element name. For
                ' example, "GL:2:5" becomes <GRP_GL_2_5>, and load_xml strips the four-character
                ' "GRP_" and turns the underscores back into colons.
                writer.WriteStartElement("GRP_" + fakebus.Replace(":", "_"))
                writer.WriteStartElement("Name")
                writer.WriteString(name)
                writer.WriteEndElement()
                writer.WriteStartElement("Description")
                writer.WriteString(desc)
                writer.WriteEndElement()
                writer.WriteStartElement("Members")
                For i = 0 To members.Count - 1
                    writer.WriteStartElement("MEMB_" + i.ToString())
                    ' Each member is written with a four-character DEST prefix, which load_xml
                    ' removes again with Substring(4).
                    writer.WriteString("DEST" + members(i))
                    writer.WriteEndElement()
                Next
                writer.WriteEndElement()
                writer.WriteEndElement()
                Return
            End If


            ' Any address not starting with G is skipped when a plantId is given, as are the two
            ' fixed addresses G:1:1 and GL:1:1.
            If fakebus.StartsWith("G") AndAlso fakebus <> "G:1:1" AndAlso fakebus <> "GL:1:1" Then
                Dim count = members.Count

                Dim lastFakebusId As String = If(count = 0, String.Empty, If(count = 1,
                                                 members(count - 1).Split(":")(0),
                                                 members(count - 2).Split(":")(0)))


                ' Collects the distinct first fields of members whose first field is numeric. For
                ' example, members "3:1:2", "3:4:1" and "Plant/ZAC_0" give ["3"], while "3:1:2"
                ' and "4:1:1" give ["3","4"].
                Dim uniqueFakebusIds As List(Of String) = members _
                    .Where(Function(f) IsNumeric(f.Split(":")(0))) _
                    .Select(Function(f) f.Split(":")(0)) _
                    .Distinct() _
                    .ToList()
                ' The group is written only when exactly one plant prefix is found and it equals
                ' plantId. For example, ["3"] with plantId 3 is written, but ["3","4"] or an empty
                ' list is not.
                If uniqueFakebusIds.Count = 1 AndAlso uniqueFakebusIds(0).ToString() = plantId.ToString() Then
                    writer.WriteStartElement("GRP_" + fakebus.Replace(":", "_"))
                    writer.WriteStartElement("Name")
                    writer.WriteString(name)
                    writer.WriteEndElement()
                    writer.WriteStartElement("Description")
                    writer.WriteString(desc)
                    writer.WriteEndElement()
                    writer.WriteStartElement("Members")
                    For i = 0 To members.Count - 1
                        writer.WriteStartElement("MEMB_" + i.ToString())
                        writer.WriteString("DEST" + members(i))
                        writer.WriteEndElement()
                    Next
                    writer.WriteEndElement()
                    writer.WriteEndElement()
                End If
            End If
        End Sub

        ''' <summary>
        ''' Reads the layout produced by save_xml, so element names and the DEST prefix must stay in
        ''' step with that method.
        ''' </summary>
        Sub load_xml(myNode As Xml.XmlNode)
            ' "GRP_GL_2_5" loses its first four characters and its underscores become colons,
            ' giving "GL:2:5".
            fakebus = (myNode.Name).Substring(4).Replace("_", ":")
            init_group(fakebus)
            name = myNode("Name").InnerText
            desc = myNode("Description").InnerText
            For Each item As Xml.XmlNode In myNode("Members").ChildNodes()
                ' Drops the four-character DEST prefix added on save, so "DEST1:2:3" becomes
                ' "1:2:3".
                add_member(item.InnerText.Substring(4))
            Next
        End Sub

        ''' <summary>
        ''' Joins the items with commas. For example, ["1:1:1","1:2:1"] gives "1:1:1,1:2:1", and a
        ''' null or empty list gives "".
        ''' </summary>
        Function writelist(myList As List(Of String)) As String
            Dim testo As String
            If myList Is Nothing OrElse myList.Count = 0 Then
                Return ""
            End If

            ' The leading quote and the trailing comma are both trimmed off below, so the result
            ' has neither a quote at the start nor a comma at the end.
            testo = """"
            For i = 0 To myList.Count - 1
                testo += myList.Item(i) + ","
            Next
            testo = testo.Trim(""""c)
            testo = testo.Trim(","c)
            Return testo
        End Function
    End Structure

    ''' <summary>
    ''' Holds the project's groups in three tables. init_groups must run before any other member,
    ''' because the Hashtables are Nothing on a default instance.
    ''' </summary>
    Public Structure tGRPMAN
        ''' <summary>
        ''' User groups, keyed by their fakebus string such as "G:2:4" or "GL:2:4".
        ''' </summary>
        Private USR As Hashtable
        ''' <summary>
        ''' AllKey groups, keyed by the Long value of their fakebus, so lookups must pass a Long and
        ''' not a String or an Integer.
        ''' </summary>
        Private ALL As Hashtable
        ''' <summary>
        ''' Groups added by ImportXmlForImport, keyed by their final fakebus; they are also stored
        ''' in USR.
        ''' </summary>
        Private ImportedGroups As Hashtable
        Private Notes As String

        ''' <summary>
        ''' Replaces all three tables and the note, dropping any groups held before.
        ''' </summary>
        Sub init_groups()
            USR = New Hashtable
            ALL = New Hashtable
            ImportedGroups = New Hashtable
            Notes = ""
        End Sub

        ''' <summary>
        ''' Overwrites the note rather than appending to it.
        ''' </summary>
        Function addNote(note As String)
            Notes = note
        End Function

        Function getNote() As String
            Return Notes
        End Function

        ''' <summary>
        ''' Only the GL: form of each key is tested, so an existing G:1:2 does not stop GL:1:2 from
        ''' being returned.
        ''' </summary>
        Function get_new_address() As String
            For bus = 1 To 15
                For i = 1 To 15
                    Dim key = $"GL:{bus}:{i}"
                    If Not USR.ContainsKey(key) Then
                        Return key
                    End If
                Next
            Next
            ' "GL:0:0" signals that all 225 loop addresses are taken.
            Return "GL:0:0"
        End Function

        ''' <summary>
        ''' Copies the boxed values into a new array in Hashtable order, which is not defined; an
        ''' empty table gives a zero-length array because the upper bound is -1.
        ''' </summary>
        Function get_imported_groups() As Group()
            Dim Grps(ImportedGroups.Values.Count - 1) As Group
            ImportedGroups.Values.CopyTo(Grps, 0)
            Return Grps
        End Function

        Function get_user_groups() As Group()
            Dim Grps(USR.Values.Count - 1) As Group
            USR.Values.CopyTo(Grps, 0)
            Return Grps
        End Function

        ''' <summary>
        ''' The grp argument only supplies the key. The group actually stored in USR is re-read,
        ''' re-classified and written back, and the function returns False when the key is empty or
        ''' not found.
        ''' </summary>
        Function updatALLGroup(grp As Group) As Boolean
            If grp.fakebus IsNot Nothing AndAlso Not String.IsNullOrEmpty(grp.fakebus) Then
                If USR.ContainsKey(grp.fakebus) Then
                    Dim key As String = grp.fakebus
                    Dim currentGrpALL As Group = DirectCast(USR.Item(key), Group)

                    ' A group is a loop when its numeric members span more than one plant prefix.
                    ' For example, "1:3:1" and "2:5:1" give 2 prefixes, so isLoop is True.
                    Dim LoopNode As Group = currentGrpALL

                    ' Extract unique numeric fakebus prefixes from numeric members
                    Dim uniqueNumericMemberPrefixes As Integer = LoopNode.get_members() _
                        .Where(Function(m) IsNumeric(m.Split(":")(0))) _
                        .Select(Function(m) m.Split(":")(0)) _
                        .Distinct() _
                        .Count()

                    ' Determine if the group should be a loop
                    LoopNode.isLoop = uniqueNumericMemberPrefixes > 1

                    ' Reconstruct the fakebus identifier
                    Dim parts = LoopNode.fakebus.Split(":")
                    ' The address must have at least three colon-separated parts, because the bus
                    ' numbers are taken from parts 1 and 2.
                    If parts.Length < 3 Then
                        Return False ' Invalid fakebus format
                    End If

                    ' Rebuilds the address from the loop state. For example, "G:2:4" becomes
                    ' "GL:2:4" when the group is a loop, and "GL:2:4" becomes "G:2:4" when it is
                    ' not.
                    Dim Name As String = If(LoopNode.isLoop, "GL:", "G:") & parts(1) & ":" & parts(2)

                    ' When the prefix changes, the entry moves to the new key; assigning through
                    ' Item replaces any group already stored under that key.
                    If Not (LoopNode.fakebus = Name) Then
                        LoopNode.fakebus = Name
                        USR.Remove(key)
                        USR.Item(LoopNode.fakebus) = LoopNode
                    Else
                        USR.Item(key) = LoopNode ' Update the existing group
                    End If

                    Return True
                End If
            End If
            Return False
        End Function

        Function get_allkey_groups() As Group()
            Dim Grps(ALL.Values.Count - 1) As Group
            ALL.Values.CopyTo(Grps, 0)
            Return Grps
        End Function

        ''' <summary>
        ''' When the id is missing, a new group whose fakebus is the id's text is created, stored,
        ''' and returned with no name or description.
        ''' </summary>
        Function get_allkey_group(ByVal uId As Long) As Group
            If Me.ALL.ContainsKey(uId) Then
                Return Me.ALL.Item(uId)
            End If

            ' The local Group starts with default fields, and init_group gives it the members list
            ' it needs before it is stored.
            Dim Grp As Group
            Grp.init_group(uId)
            add_allkey_group(Grp)
            Return Grp
        End Function

        ''' <summary>
        ''' Hashtable.Add throws when the fakebus is already a key, so replacing a group must go
        ''' through set_user_group.
        ''' </summary>
        Sub add_user_group(grp As Group)
            USR.Add(grp.fakebus, grp)
        End Sub

        ''' <summary>
        ''' Removing first lets an existing group under the same key be replaced without the
        ''' duplicate-key error from Add.
        ''' </summary>
        Sub set_user_group(grp As Group)
            del_user_group(grp.fakebus)
            add_user_group(grp)
        End Sub

        Sub set_allkey_group(uid As Long, grp As Group)
            del_allkey_group(uid)
            add_allkey_group(grp)
        End Sub

        Sub del_user_group(fakebus As String)
            USR.Remove(fakebus)
        End Sub

        Sub del_allkey_group(uid As Long)
            ALL.Remove(uid)
        End Sub

        ''' <summary>
        ''' Converts the fakebus text to a Long. For example, "007" is stored under key 7 with
        ''' fakebus "7"; non-numeric text throws, and an existing key makes Add throw.
        ''' </summary>
        Sub add_allkey_group(grp As Group)
            grp.fakebus = CLng(grp.fakebus).ToString()
            ALL.Add(CLng(grp.fakebus), grp)
        End Sub

        ''' <summary>
        ''' Hashtable.Item returns Nothing for a missing key, and returning Nothing from a Structure
        ''' function gives a default Group whose fields are all empty.
        ''' </summary>
        Function get_user_group(key As String) As Group
            If USR.Item(key) Is Nothing Then
                Return Nothing
            End If
            Return USR.Item(key)
        End Function

        ''' <summary>
        ''' Only the user groups are cleared; the AllKey groups, imported groups and note stay.
        ''' </summary>
        Sub Clear_all_groups()
            USR.Clear()
        End Sub

        ''' <summary>
        ''' Writes &lt;User&gt;, &lt;AllKey&gt; and &lt;Notes&gt; in the layout that load_xml and
        ''' the import routines read back; only the User groups are filtered by plantId.
        ''' </summary>
        Sub save_xml(ByRef writer As Xml.XmlTextWriter, Optional plantId As Integer = 0)
            writer.WriteStartElement("User")
            Dim Usr_Grp As Group
            For Each grp In USR.Values
                Usr_Grp = grp
                Usr_Grp.save_xml(writer, plantId)
            Next
            writer.WriteEndElement()

            writer.WriteStartElement("AllKey")
            Dim All_Grp As Group
            For Each grp In ALL.Values
                All_Grp = grp
                ' AllKey groups are always written without a plantId, so the plant filter never
                ' removes them.
                All_Grp.save_xml(writer)
            Next
            writer.WriteEndElement()

            writer.WriteStartElement("Notes")
            ' A null note is written as an empty element so that the Notes node is always present.
            If String.IsNullOrEmpty(Notes) Then
                writer.WriteString("")
            Else
                writer.WriteString(Notes)
            End If
            writer.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Wipes the current contents first and then rebuilds all tables from the node, so this is
        ''' a full replace rather than a merge.
        ''' </summary>
        Sub load_xml(myGRPS As Xml.XmlNode)
            init_groups()

            For Each item As Xml.XmlNode In myGRPS("User").ChildNodes()
                Dim Grp As New Group
                Grp.load_xml(item)
                add_user_group(Grp)
            Next

            For Each item As Xml.XmlNode In myGRPS("AllKey").ChildNodes()
                Dim Grp As New Group
                Grp.load_xml(item)
                add_allkey_group(Grp)
            Next
            ' Notes is looked up with SelectSingleNode, so data without that node loads with an
            ' empty note instead of failing.
            Dim Node As Xml.XmlNode = myGRPS.SelectSingleNode("Notes")
            If Node IsNot Nothing AndAlso Not String.IsNullOrEmpty(Node.InnerText) Then
                Notes = Node.InnerText
            Else
                Notes = ""
            End If
        End Sub

        ''' <summary>
        ''' Turns a loop address into its plain twin, so "GL:3:7" becomes "G:3:7"; any other text is
        ''' returned unchanged.
        ''' </summary>
        Public Function ChangeGLToG(fakebus As String) As String
            If fakebus.StartsWith("GL:") Then
                Return "G:" & fakebus.Substring(3)
            End If
            Return fakebus
        End Function

#Region "Update Task Function  "
        ''' <summary>
        ''' Merges groups into the existing tables without calling init_groups. A User group whose
        ''' address is already taken gets a new last index, and AllKey groups are added as they are,
        ''' so a duplicate Long key throws.
        ''' </summary>
        Public Sub ImportXmlForOpen(myGRPS As Xml.XmlNode, plantCfg As plant.tPLANT, Optional IsBPP As Boolean = False)
            For Each item As Xml.XmlNode In myGRPS("User").ChildNodes()
                Dim Grp As New Group
                Grp.load_xml(item)

                ' Check if the fakebus already exists in USR
                If USR.ContainsKey(Grp.fakebus) Then
                    ' Change the last index of fakebus to the next increment
                    Dim newCharIndex As Integer = USR.Keys.OfType(Of String).Select(Function(k) Integer.Parse(k.Split(":"c)(2))).DefaultIfEmpty(0).Max() + 1
                    ' The new last index is the largest third field among all USR keys plus one.
                    ' For example, with keys "G:1:1" and "GL:2:7", an incoming "G:1:1" becomes
                    ' "G:1:8".
                    Grp.fakebus = Grp.fakebus.Substring(0, Grp.fakebus.LastIndexOf(":"c) + 1) & newCharIndex.ToString()
                End If

                ' For BPP data, the plant field of every member with at least three parts is set
                ' to "1"; for example, "4:2:9" becomes "1:2:9". The edits go into the shared list
                ' through get_members, so they reach the stored group.
                If IsBPP Then
                    Dim currentPlantId As String = 1
                    For i = 0 To Grp.get_members.Count - 1
                        Dim memberParts() As String = Grp.get_members.Item(i).Split(":"c)
                        If memberParts.Length >= 3 Then
                            memberParts(0) = currentPlantId
                            Grp.get_members.Item(i) = String.Join(":", memberParts)
                        End If
                    Next

                    ' An alarm member is recognised by "/ZAC_" in the last position and is
                    ' rewritten to this plant's name followed by "/ZAC_0".
                    If Grp.get_members.Count > 0 AndAlso Grp.get_members.Item(Grp.get_members.Count - 1).Contains("/ZAC_") Then
                        Grp.get_members.Item(Grp.get_members.Count - 1) = plantCfg.GetName() + "/ZAC_" + CStr(0)
                    End If
                End If
                add_user_group(Grp)
            Next

            ' AllKey groups are not checked for clashes; add_allkey_group throws if the Long key
            ' already exists.
            For Each item As Xml.XmlNode In myGRPS("AllKey").ChildNodes()
                Dim Grp As New Group
                Grp.load_xml(item)
                add_allkey_group(Grp)
            Next
        End Sub

        ''' <summary>
        ''' The import has three passes. The first pass picks the groups that belong to
        ''' importedPlant and gives any clashing address a free one. HandleDuplicateGroups then
        ''' renames clashing names, and ProcessRenamedGroup retargets the members and stores each
        ''' group. Any exception is logged and shown to the user instead of being rethrown.
        ''' </summary>
        Public Sub ImportXmlForImport(myGRPS As Xml.XmlNode,
                                      plant As plant.tPLANT,
                                      isMaster As Boolean,
                                      Optional importedPlant As plant.tPLANT = Nothing,
                                      Optional IsBPP As Boolean = False)

            Try
                Dim GroupListToImport As New List(Of Group)
                ' The current project's user groups, used both for the address clash checks and
                ' for the name clash checks.
                Dim GroupList As List(Of Group) = ProjMan.get_user_groups.ToList()
                ' Only project addresses are put in this set; addresses of queued groups are
                ' covered because GenerateNextAvailableFakeBus also scans GroupListToImport.
                Dim usedFakeBuses As HashSet(Of String) = setUsedFakeBus(GroupList)

                ' First, filter and add non-duplicate groups
                For Each item As Xml.XmlNode In myGRPS("User").ChildNodes()
                    Dim Grp As New Group
                    Grp.load_xml(item)

                    ' True when the project already has the same bus numbers under the opposite
                    ' prefix; for example, an imported "G:2:3" matches an existing "GL:2:3".
                    Dim HasTwoMatchingIndexes As Boolean = GroupList.Any(Function(g) AreSecondAndThirdIndicesIdentical(g.fakebus, Grp.fakebus))

                    ' Filter out numeric members from Grp.get_members() once before chaining LINQ calls
                    ' Extract unique numeric fakebus prefixes from numeric members and convert to a list
                    Dim uniqueNumericMemberPrefixes As List(Of String) = Grp.get_members() _
                        .Where(Function(m) IsNumeric(m.Split(":")(0))) _
                        .Select(Function(m) m.Split(":")(0)) _
                        .Distinct() _
                        .ToList()

                    ' Only groups whose numeric members all belong to the imported plant are taken
                    ' over, and the fixed addresses G:1:1 and GL:1:1 are never imported.
                    If uniqueNumericMemberPrefixes.Count = 1 AndAlso
                      uniqueNumericMemberPrefixes(0).ToString() = importedPlant.Id.ToString() AndAlso
                     (Grp.fakebus <> "G:1:1" AndAlso Grp.fakebus <> "GL:1:1") Then

                        Dim membersCount As Integer = Grp.get_members().Count()
                        Dim preLastMemberId As Integer

                        ' Outside BPP mode, the second-to-last member must start with an integer
                        ' plant field for the group to be queued.
                        If IsBPP OrElse Integer.TryParse(Grp.get_members()(Math.Max(membersCount - 2, 0)).Split(":"c)(0), preLastMemberId) Then
                            ' Check if the group is already used in USR or GroupListToImport
                            If USR.ContainsKey(Grp.fakebus) OrElse
                               GroupListToImport.Any(Function(g) g.fakebus = Grp.fakebus) OrElse
                               HasTwoMatchingIndexes Then

                                ' A clash can come from USR, from an earlier group in this import,
                                ' or from the opposite-prefix twin; the replacement address is the
                                ' first free G: address.
                                Dim available_fakebus As String = GenerateNextAvailableFakeBus(usedFakeBuses, GroupListToImport)

                                If Not String.IsNullOrEmpty(available_fakebus) Then
                                    ' Save the original fakebus before changing it and add the new one to the used list
                                    Grp.OldFakeBus = Grp.fakebus
                                    ' OldFakeBus keeps the address from the file so that the
                                    ' original value is still known after the group is moved.
                                    Grp.fakebus = available_fakebus
                                    ' Mark this fakebus as used
                                    usedFakeBuses.Add(available_fakebus)
                                Else
                                    ' If no available fakebus, default to G:1:1
                                    Grp.fakebus = "G:1:1"
                                    ' When all addresses are taken, G:1:1 is used as the fallback
                                    ' address.
                                    usedFakeBuses.Add(Grp.fakebus)
                                End If
                            End If

                            ' Add the new group to the list
                            GroupListToImport.Add(Grp)
                        End If
                    End If
                Next

                ' Handle duplicated groups after the first pass
                Dim groupsToProcess As List(Of Group) = HandleDuplicateGroups(GroupListToImport, GroupList, IsBPP, isMaster, importedPlant)

                ' Go through renamed groups to importProject groups 
                For Each groupToProcess As Group In groupsToProcess
                    ' Each group gets its member plant ids rewritten and is added to both
                    ' ImportedGroups and USR.
                    ProcessRenamedGroup(groupToProcess)
                Next

                ' AllKey groups from the file are added unchanged after the user groups.
                For Each item As Xml.XmlNode In myGRPS("AllKey").ChildNodes()
                    Dim Grp As New Group
                    Grp.load_xml(item)
                    add_allkey_group(Grp)
                Next

            Catch ex As Exception
                ' The exception ends the import at this point; groups already stored by
                ' ProcessRenamedGroup stay in the tables.
                LoggerHelper.LogError("An error occurred while importing the plant: " & ex.Message)
                FlyoutMessageHelper.Show("Error", "An error occurred while importing the plant: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.OK)
            End Try

        End Sub

        ''' <summary>
        ''' Returns every queued group, renamed or not, in order, with the name changes applied to
        ''' the returned copies; GroupListToImport keeps the old names because Group is a value
        ''' type.
        ''' </summary>
        Private Function HandleDuplicateGroups(GroupListToImport As List(Of Group),
                                               GroupList As List(Of Group),
                                               IsBPP As Boolean,
                                               isMaster As Boolean,
                                               importedPlant As plant.tPLANT) As List(Of Group)
            Try
                Dim duplicatedGroups As New List(Of String)
                Dim renamedGroups As New List(Of Group)
                Dim renamedGroupNames As New Dictionary(Of String, String)

                ' First, rename all duplicated groups
                For Each item As Group In GroupListToImport
                    Dim originalName As String = item.name
                    ' FirstOrDefault on a Structure yields a default Group when nothing matches,
                    ' which is why the check below tests name for Nothing.
                    Dim existingGroup As Group = GroupList.FirstOrDefault(Function(g) g.name = originalName)
                    Dim renamedGroup As Group = renamedGroups.FirstOrDefault(Function(g) g.name = originalName)

                    ' A name clashes when it matches a project group or a group already handled in
                    ' this pass; for example, two imported "Pump 1" groups make the second one a
                    ' clash.
                    If existingGroup.name IsNot Nothing OrElse renamedGroup.name IsNot Nothing Then
                        duplicatedGroups.Add(originalName)
                        ' Generate unique name and assign it to the group
                        Dim newName As String = GetUniqueGroupName(GroupList, originalName, renamedGroups.Select(Function(g) g.name).ToHashSet())
                        ' Records the original-to-new pair for the message; for example, an
                        ' existing "Pump 1" and an imported "Pump 1" give the pair "Pump 1" =>
                        ' "Pump 2".
                        renamedGroupNames(originalName) = newName
                        item.name = newName
                        renamedGroups.Add(item)
                    Else
                        ' Groups without a clash are still added, so that later names are checked
                        ' against them and they go on to ProcessRenamedGroup.
                        renamedGroups.Add(item)
                    End If
                Next

                ' Display the message if duplicates were found
                If duplicatedGroups.Count > 0 Then
                    DisplayDuplicateGroupsMessage(renamedGroupNames, IsBPP, isMaster, importedPlant)
                End If

                ' Return the list of renamed groups for further processing
                Return renamedGroups
            Catch ex As Exception
                LoggerHelper.LogError("An error occurred while HandleDuplicateGroups : " & ex.Message)
                FlyoutMessageHelper.Show("Error", "An error occurred while importing the plant: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.OK)
                Return New List(Of Group)
            End Try

        End Function

        Private Sub DisplayDuplicateGroupsMessage(renamedGroupNames As Dictionary(Of String, String),
                                                  IsBPP As Boolean,
                                                  isMaster As Boolean,
                                                  importedPlant As plant.tPLANT)

            ' Builds one line for each renamed group in the form "old => new".
            Dim message As String = "The following groups were duplicated and will be renamed in the current project: " + Environment.NewLine
            ' Append the renamed groups to the message
            For Each originalName As String In renamedGroupNames.Keys
                Dim newName As String = renamedGroupNames(originalName)
                message += originalName + " => " + newName + Environment.NewLine
            Next

            ' The master note is added only outside BPP mode, and only when the imported rack was
            ' a master or has plant id 1.
            If IsBPP = False Then
                If isMaster OrElse importedPlant.Id = 1 Then
                    message += "The imported rack was a master in the previous project. It will be imported as a slave, and all its loop groups will be deleted."
                End If
            End If
            FlyoutMessageHelper.Show("Information", message, FlyoutMessageHelper.FlyoutMessageType.OK)
            LoggerHelper.LogActivity(message)
        End Sub
        ''' <summary>
        ''' Works on the passed copy: it rewrites the member plant ids in the shared list, marks the
        ''' copy as imported, and stores the copy in both tables.
        ''' </summary>
        Private Sub ProcessRenamedGroup(importedGroup As Group)
            Try
                ' Increment the plant ID in the group members
                Dim importedPlantId As Integer = ProjMan.get_plant_count + 1
                Dim newPlantIdAsString As String = importedPlantId.ToString()

                For i As Integer = 0 To importedGroup.get_members.Count - 1
                    Dim memberParts() As String = importedGroup.get_members.Item(i).Split(":"c)
                    ' Members with fewer than three colon-separated parts, such as alarm names,
                    ' keep their text.
                    If memberParts.Length >= 3 Then
                        memberParts(0) = newPlantIdAsString
                        importedGroup.get_members.Item(i) = String.Join(":", memberParts)
                    End If
                Next

                ' Mark the group as imported
                importedGroup.isImported = True

                ' Handle alarm membership
                If importedGroup.get_members.Count > 0 AndAlso importedGroup.get_members.Item(importedGroup.get_members.Count - 1).Contains("/ZAC_") Then
                    For Each plant As plant.tPLANT In ProjMan.get_plant_list()
                        If plant.IsMaster Then
                            ' The alarm member is pointed at the master plant; if several plants
                            ' are masters, the last one in the list decides.
                            importedGroup.get_members.Item(importedGroup.get_members.Count - 1) = plant.GetName() + "/ZAC_" + CStr(0)
                        End If
                    Next
                End If

                ' Add the processed group to the ImportedGroups list and the main user group
                ImportedGroups.Add(importedGroup.fakebus, importedGroup)
                ' Both Add calls throw when the fakebus is already present; the catch below then
                ' reports the error and the group is not stored in USR.
                add_user_group(importedGroup)

            Catch ex As Exception
                ' Failures are handled for each group here, so one failing group does not stop the
                ' remaining groups from being processed.
                LoggerHelper.LogError("An error occurred while ProcessRenamedGroup : " & ex.Message)
                FlyoutMessageHelper.Show("Error", "An error occurred while ProcessRenamedGroup : " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.OK)
            End Try
        End Sub
#End Region
    End Structure
#End Region
End Module
