Imports System.IO
Imports TORVEREX.Types
Imports System.Xml

Public Module SdCard
    ''' <summary>
    ''' Holds the two wave repositories, one per RepoType. Init must run before any other member,
    ''' because a default tREPO has no hash tables and any lookup on it fails with a null reference.
    ''' </summary>
    Structure SdCardState
        Dim SLU_WAVE_REPO As tREPO
        Dim ZAC_WAVE_REPO As tREPO
        Public Sub Init()
            SLU_WAVE_REPO.init(RepoType.SLU_REPO)
            ZAC_WAVE_REPO.init(RepoType.ZAC_REPO)
        End Sub
        ''' <summary>
        ''' Stores a copy of the tREPO structure in the slot named by _type. Its hash tables are
        ''' reference objects, so later edits made through the caller's copy still reach the stored
        ''' tables. Any other type leaves both slots unchanged.
        ''' </summary>
        Public Sub update_repo(_repo As tREPO, _type As RepoType)

            If _type = RepoType.SLU_REPO Then
                SLU_WAVE_REPO = _repo
            End If

            If _type = RepoType.ZAC_REPO Then
                ZAC_WAVE_REPO = _repo
            End If

        End Sub
        ''' <summary>
        ''' Returns the padded id string for the key. It returns "" when the key is not in the
        ''' chosen repository, and "__ERROR__" when the type is neither SLU_REPO nor ZAC_REPO.
        ''' </summary>
        Public Function get_repo_id_by_mnemokey(type_repo As RepoType, repo_key As String) As String
            Select Case type_repo
                Case RepoType.SLU_REPO
                    Return SLU_WAVE_REPO.seek_id_by_mnemokey(repo_key)
                Case RepoType.ZAC_REPO
                    Return ZAC_WAVE_REPO.seek_id_by_mnemokey(repo_key)
                Case Else
                    Return "__ERROR__"
            End Select
        End Function
        ''' <summary>
        ''' For COMBINED_REPO or any other type, the freshly made default tREPO is returned, and its
        ''' tables are Nothing.
        ''' </summary>
        Public Function get_repo(type_repo As RepoType) As tREPO
            Dim _repo As tREPO = New tREPO
            Select Case type_repo
                Case RepoType.SLU_REPO
                    _repo = SLU_WAVE_REPO
                Case RepoType.ZAC_REPO
                    _repo = ZAC_WAVE_REPO
            End Select
            Return _repo
        End Function
        ''' <summary>
        ''' Writes an SDCARD element that holds the SLU repository and then the ZAC repository, each
        ''' as an element named after its type. load_xml expects this same nesting.
        ''' </summary>
        Public Sub save_xml(ByRef writer As XmlTextWriter)
            writer.WriteStartElement("SDCARD")
            SLU_WAVE_REPO.save_xml(writer)
            ZAC_WAVE_REPO.save_xml(writer)
            writer.WriteEndElement()
        End Sub
        ''' <summary>
        ''' mySD is the node that contains the SDCARD element, not SDCARD itself. tREPO.load_xml
        ''' restores each repository's type from its element name, and a missing SLU_REPO or
        ''' ZAC_REPO child makes that call fail with a null node.
        ''' </summary>
        Public Sub load_xml(mySD As XmlNode)

            SLU_WAVE_REPO = New tREPO
            ZAC_WAVE_REPO = New tREPO

            SLU_WAVE_REPO.load_xml(mySD("SDCARD")("SLU_REPO"))
            ZAC_WAVE_REPO.load_xml(mySD("SDCARD")("ZAC_REPO"))

        End Sub

        ''' <summary>
        ''' Adds one AudioStructure per repository key to plant.AudioRepo and skips names already
        ''' present, so repeated calls add no duplicates. Because SLU keys are processed first, a
        ''' name found in both repositories keeps its SLU entry. SLU entries get SavedSD True and
        ''' ZAC entries get False, and each entry gets its own empty zone dictionaries.
        ''' </summary>
        Public Sub UpdateAudioRepo(sluRepo As tREPO, zacRepo As tREPO, ByRef plant As tPLANT)

            ' Reused for every file in both loops; its frequency is read only right after
            ' get_wave_params has run on the current file.
            Dim wavefmt As WaveFormat

            'slu

            For Each key As String In sluRepo.list_of_mnemokeys()

                Dim str1 As AudioStructure

                Dim Zonesmex1 As New Dictionary(Of String, String)
                Dim Zonesmex2 As New Dictionary(Of String, String)

                ' Both stay "0" when the audio file is missing, so a missing file still gets an
                ' entry, with zero frequency and zero length.
                Dim Hz As String = "0"
                Dim len As String = "0"

                Dim saved As Boolean = True
                ' The path is a plain concatenation, so AudioPath must already end with a
                ' separator: AudioPath "C:\audio\" and id "007" give "C:\audio\007.slu".
                Dim ext = plant.AudioPath + sluRepo.seek_id_by_mnemokey(key) + ".slu"
                If File.Exists(ext) Then
                    Dim fi = New FileInfo(ext)
                    ' FileInfo.Length is the size in bytes, stored here as its decimal string.
                    len = fi.Length

                    wavefmt.get_wave_params(fi)

                    Hz = wavefmt.freq_sample

                End If

                str1.SetAudio(key, Hz, len, Zonesmex1, Zonesmex2, saved)

                If Not plant.AudioRepo.Any(Function(a) a.FileName = str1.FileName) Then
                    plant.AudioRepo.Add(str1)
                End If

            Next

            'zac

            For Each key As String In zacRepo.list_of_mnemokeys

                Dim str1 As AudioStructure

                Dim Zonesmex1 As New Dictionary(Of String, String)
                Dim Zonesmex2 As New Dictionary(Of String, String)

                Dim Hz As String = "0"
                Dim len As String = "0"

                Dim saved As Boolean = False
                ' Same path rule as the SLU loop, but with the ".zac" extension.
                Dim ext = plant.AudioPath + zacRepo.seek_id_by_mnemokey(key) + ".zac"
                If File.Exists(ext) Then
                    Dim fi = New FileInfo(ext)
                    len = fi.Length

                    wavefmt.get_wave_params(fi)

                    Hz = wavefmt.freq_sample

                End If

                str1.SetAudio(key, Hz, len, Zonesmex1, Zonesmex2, saved)

                If Not plant.AudioRepo.Any(Function(a) a.FileName = str1.FileName) Then
                    ' ZAC names containing "(MZv2)" are never added, even when no entry with that
                    ' name exists yet.
                    If Not str1.FileName.Contains("(MZv2)") Then
                        plant.AudioRepo.Add(str1)

                    End If

                End If

            Next

        End Sub


    End Structure
    ''' <summary>
    ''' Maps each mnemokey to a three-digit id string in fileTABLE and to its audio length in
    ''' FileTABLE2. add and remove_by_name always change both tables together, so they keep the same
    ''' keys, and init must run first to create them.
    ''' </summary>
    Structure tREPO
        Public fileTABLE As Hashtable
        Public FileTABLE2 As Hashtable
        Public type As RepoType
        Public lenTotal As Integer

        Public Sub Clear()
            fileTABLE.Clear()
            FileTABLE2.Clear()
        End Sub
        ''' <summary>
        ''' Gives the element name used by save_xml. COMBINED_REPO has a name here, but
        ''' convert_to_type maps "COMBINED_REPO" to REPO_ERROR, so such a repository reloads with
        ''' type REPO_ERROR.
        ''' </summary>
        Public Function convert_from_type(type_repo As RepoType) As String


            Select Case type_repo
                Case RepoType.SLU_REPO
                    Return "SLU_REPO"
                Case RepoType.ZAC_REPO
                    Return "ZAC_REPO"
                Case RepoType.COMBINED_REPO
                    Return "COMBINED_REPO"
                Case Else
                    Return "REPO_ERROR"
            End Select

        End Function
        Public Function convert_to_type(type_text As String) As RepoType

            Select Case type_text
                Case "SLU_REPO"
                    Return RepoType.SLU_REPO
                Case "ZAC_REPO"
                    Return RepoType.ZAC_REPO
                Case Else
                    Return RepoType.REPO_ERROR
            End Select

        End Function

        ''' <summary>
        ''' Returns the lowest number from 0 to 999 whose padded id is not yet assigned, or -1 when
        ''' all 1000 are taken. With ids "000", "001" and "003" in use it returns 2. Each probe
        ''' scans the whole table.
        ''' </summary>
        Public Function get_valid_id() As Integer

            For i As Integer = 0 To 999
                Dim _id As String = i.ToString.PadLeft(3, "0")
                Dim _name = seek_mnemokey_by_id(_id)
                If _name = "" Then
                    Return i
                End If
            Next

            Return -1

        End Function
        Public Sub init(_type As RepoType)
            type = _type

            fileTABLE = New Hashtable
            FileTABLE2 = New Hashtable
        End Sub
        ''' <summary>
        ''' Ids are left-padded with zeros to three characters, so "7" is stored as "007", while
        ''' longer ids are kept whole. Hashtable.Add throws ArgumentException for a mnemokey already
        ''' present, and it throws before FileTABLE2 is touched.
        ''' </summary>
        Public Sub add(mnemokey As String, id As String, Optional audiolen As Integer = 0)

            id = id.ToString.PadLeft(3, "0")
            fileTABLE.Add(mnemokey, id)
            FileTABLE2.Add(mnemokey, audiolen)

        End Sub
        Public Sub remove_by_name(mnemokey As String)

            fileTABLE.Remove(mnemokey)
            FileTABLE2.Remove(mnemokey)
        End Sub
        ''' <summary>
        ''' Looks up the key that holds the padded id and removes it from both tables; an id that is
        ''' not assigned is ignored.
        ''' </summary>
        Public Sub remove_by_id(id As String)

            id = id.ToString.PadLeft(3, "0")

            Dim _mnemokey As String = ""
            _mnemokey = seek_mnemokey_by_id(id)

            If _mnemokey <> "" Then
                remove_by_name(_mnemokey)
            End If

        End Sub
        Public Function seek_id_by_mnemokey(mnemokey As String) As String

            If fileTABLE.ContainsKey(mnemokey) Then
                Return fileTABLE.Item(mnemokey)
            Else
                Return ""
            End If

        End Function
        ''' <summary>
        ''' Scans all keys, so its cost grows with the table. If several keys share an id, the first
        ''' one met in Hashtable enumeration order is returned; "" means the id is free.
        ''' </summary>
        Public Function seek_mnemokey_by_id(id As String)

            id = id.ToString.PadLeft(3, "0")

            Dim fileName As String = ""
            For Each key As String In fileTABLE.Keys
                If fileTABLE.Item(key) = id Then
                    fileName = key
                    Exit For
                End If
            Next
            Return fileName

        End Function
        Public Function list_of_mnemokeys() As ICollection
            Return fileTABLE.Keys
        End Function
        ''' <summary>
        ''' Writes one child per entry holding Key, Value and AudioLen. load_xml reads those three
        ''' children from every child node, whatever the node's element name.
        ''' </summary>
        Public Sub save_xml(ByRef writer As XmlTextWriter)
            Dim ii As Integer = 0

            writer.WriteStartElement(convert_from_type(type))
            For Each i As String In fileTABLE.Keys

                writer.WriteStartElement("Entry_" & ii.ToString)
                writer.WriteStartElement("Key")

                writer.WriteString(i.ToString)

                writer.WriteEndElement()
                writer.WriteStartElement("Value")
                writer.WriteString(fileTABLE.Item(i).ToString)
                writer.WriteEndElement()

                writer.WriteStartElement("AudioLen")
                writer.WriteString(FileTABLE2.Item(i).ToString)
                writer.WriteEndElement()

                writer.WriteEndElement()
            Next

            writer.WriteEndElement() ' /repo

        End Sub
        ''' <summary>
        ''' Writes a standalone UTF-8 document with two-space indentation that contains only this
        ''' repository's element. The writer is closed at the end so all output is flushed.
        ''' </summary>
        Public Sub export_xml(ByRef tarDNstream As Stream)

            Dim writer As New XmlTextWriter(tarDNstream, System.Text.Encoding.UTF8)

            writer.WriteStartDocument(True)
            writer.Formatting = Formatting.Indented
            writer.Indentation = 2
            save_xml(writer)
            writer.WriteEndDocument()
            writer.Close()

        End Sub
        ''' <summary>
        ''' Re-initialises the tables, discarding their current content, and takes the type from the
        ''' node's own name. AudioLen text is converted to Integer on the call to add, and a
        ''' duplicate Key in the XML throws.
        ''' </summary>
        Public Sub load_xml(myRepoNode As XmlNode)

            init(convert_to_type(myRepoNode.Name))

            For Each node As XmlNode In myRepoNode.ChildNodes
                add(node("Key").InnerText, node("Value").InnerText, node("AudioLen").InnerText)
            Next

        End Sub
    End Structure
    ''' <summary>
    ''' One audio file as listed in plant.AudioRepo. UpdateAudioRepo passes the byte length as _kb,
    ''' so Kb holds bytes, and the zone dictionaries are kept by reference.
    ''' </summary>
    Structure AudioStructure
        Public FileName As String
        Public Frequency As String
        Public Kb As String
        Public ZonesMex1 As Dictionary(Of String, String)
        Public ZonesMex2 As Dictionary(Of String, String)
        Public SavedSD As Boolean
        Sub SetAudio(name As String, Hz As String, _kb As String, zone1 As Dictionary(Of String, String), zone2 As Dictionary(Of String, String), Sd As Boolean)
            FileName = name
            Frequency = Hz
            Kb = _kb
            ZonesMex1 = zone1
            ZonesMex2 = zone2
            SavedSD = Sd
        End Sub
    End Structure

End Module
