Imports System.Xml

Public Module plant
    ''' <summary>
    ''' tPLANT is a Structure, so a copy shares the same lists, hashtable and ECU references as the
    ''' original. Scalar fields such as Id, paths and passwords change only on the copy they are set
    ''' on.
    ''' </summary>
    Structure tPLANT
        'File ecu
        Dim plant_slu As SluDevice.SluRecord
        ''' <summary>
        ''' Holds ECUs in insertion order. AddEcu keeps ecu_number equal to its count, and the
        ''' collector methods walk it after the SLU.
        ''' </summary>
        Dim lista_ecu As List(Of EcuModule.Ecu)

        Private _name As String
        Private _fullName As String
        Public Id As Integer
        ''' <summary>
        ''' The fill routines overwrite this with the directory of the path they get, and
        ''' SetPathName, GetPathName and AudioPath build on it. Loading tables therefore changes
        ''' where later project and audio paths point.
        ''' </summary>
        Private _pathName As String
        Private _audioPath As String
        Dim xPOS As Integer, yPOS As Integer
        Dim ecu_number As Integer

        Dim zone As Hashtable
        Public tastiere As List(Of Keyboards.Keyboard)
        Public dab As List(Of Selection.tDABENTRY)

        ''' <summary>
        ''' Set by the second constructor, set_ismaster and load_xml, and saved as MASTER.
        ''' </summary>
        Public IsMaster As Boolean

        'File fisici su disco
        Public slu_id As Integer
        ''' <summary>
        ''' These lists hold fixed-size records cut from table files: 32 bytes for PE and ADDR, 16
        ''' for SRC and 4 for DAB. file_slu holds whole files.
        ''' </summary>
        Public file_pe As List(Of Byte())
        Public file_addr As List(Of Byte())
        Public file_src As List(Of Byte())
        Public file_dab As List(Of Byte())
        Public file_slu As List(Of Byte())

        ''' <summary>
        ''' These are public and may be set directly. GetPwd2 and GetPwd3 treat an empty value as
        ''' unset.
        ''' </summary>
        Public Pwd2 As String
        Public Pwd3 As String
        Public DefaultPwd2 As String
        Public DefaultPwd3 As String
        Public Info As ProjectInfoModule.tINFO

        Public AudioRepo As List(Of SdCard.AudioStructure)
        Public Sd As SdCard.SdCardState

        Public LoggedIn As Boolean
        Public RackUID As UInteger 'valid only for microbav2

        ''' <summary>
        ''' Starts with empty lists, a SLU record at the header default address and a fresh SD
        ''' state. Id still has its default of zero here, so IsMaster is left to the second
        ''' constructor, set_ismaster or load_xml.
        ''' </summary>
        Public Sub New(name As String, Optional info As ProjectInfoModule.tINFO = Nothing)
            _name = name

            dab = New List(Of Selection.tDABENTRY)
            tastiere = New List(Of Keyboards.Keyboard)

            plant_slu = New SluDevice.SluRecord(header.DEFAULT_SLU_ADDRESS)

            lista_ecu = New List(Of EcuModule.Ecu)

            file_pe = New List(Of Byte())
            file_addr = New List(Of Byte())
            file_src = New List(Of Byte())
            file_slu = New List(Of Byte())
            file_dab = New List(Of Byte())
            AudioRepo = New List(Of SdCard.AudioStructure)
            Sd.Init()

            If Id = 1 Then
                IsMaster = True
            End If
            RackUID = 0
            Me.Info = info

            ' The default passwords depend on the current project type. Pwd2 and Pwd3 start equal
            ' to them, so the getters return the defaults until SetPwd2 or SetPwd3 is called.
            If Funzioni.ProjMan.get_project_info.projectType = ProjectInfoModule.ProjectType.EV1000 Then
                DefaultPwd2 = "0000"
                DefaultPwd3 = "0000"
            Else
                DefaultPwd2 = "2222"
                DefaultPwd3 = "3333"
            End If
            Pwd2 = DefaultPwd2
            Pwd3 = DefaultPwd3
        End Sub

        ''' <summary>
        ''' Chains to the first constructor before setting id, stored path, master flag and slu_id,
        ''' so these values override anything it set.
        ''' </summary>
        Public Sub New(name As String, path As String, id As Integer, master As Boolean, Optional info As ProjectInfoModule.tINFO = Nothing)
            Me.New(name, info)
            Me.Id = id
            Me._fullName = path
            Me.IsMaster = master
            slu_id = 0
        End Sub

        ''' <summary>
        ''' Replaces the four table lists with new ones and refills them from binDIR; lists handed
        ''' out earlier by the getters keep their old content. file_slu is left as it is.
        ''' </summary>
        Public Sub setbinaryevent()

            file_pe = New List(Of Byte())
            file_addr = New List(Of Byte())
            file_src = New List(Of Byte())
            file_dab = New List(Of Byte())

            ' Each fill routine takes the directory of this path and appends \bin\ plus the file
            ' name, so the file read is binDIR\bin\tabPE.bin. It also overwrites _pathName with
            ' binDIR.
            fillPE(Funzioni.binDIR.FullName + "\tabPE.bin")
            fillADDR(Funzioni.binDIR.FullName + "\tabADDR.bin")
            fillSRC(Funzioni.binDIR.FullName + "\tabSRC.bin")
            fillDAB(Funzioni.binDIR.FullName + "\tabDAB.bin")
        End Sub

        ''' <summary>
        ''' Empties the same four lists in place, unlike setbinaryevent, so anyone holding a
        ''' reference sees them empty. file_slu is kept.
        ''' </summary>
        Public Sub initListBinary()
            file_pe.Clear()
            file_addr.Clear()
            file_src.Clear()
            file_dab.Clear()
        End Sub
        Public Sub SetInfo(inf As ProjectInfoModule.tINFO)
            Info = inf
        End Sub

        Public Sub SetUId(uid As UInteger)
            RackUID = uid
        End Sub

        Public Function GetInfo() As ProjectInfoModule.tINFO
            Return Info
        End Function

        Public Sub SetLock(logged As Boolean)
            LoggedIn = logged
        End Sub

        Public Function GetLock() As Boolean
            Return LoggedIn
        End Function

        ''' <summary>
        ''' Gathers every MiuBus among the slot values of each ECU and then of the SLU. A missing
        ''' ECU list, slot dictionary or SLU oid contributes nothing instead of failing.
        ''' </summary>
        Friend Function get_miu() As List(Of MiuModule.MiuBus)
            Dim allMIU As IEnumerable(Of MiuModule.MiuBus)

            If Me.get_lista_ecu() Is Nothing Then
                allMIU = Enumerable.Empty(Of MiuModule.MiuBus)()
            Else

                allMIU = Me.get_lista_ecu() _
            .SelectMany(Function(plantEcu) If(plantEcu.slot IsNot Nothing, plantEcu.slot.Values.OfType(Of MiuModule.MiuBus)(), Enumerable.Empty(Of MiuModule.MiuBus)()))
            End If

            Dim sluMIU As IEnumerable(Of MiuModule.MiuBus) = If(get_slu().oid IsNot Nothing AndAlso get_slu().slot IsNot Nothing,
                                                        get_slu().slot.Values.OfType(Of MiuModule.MiuBus)(),
                                                        Enumerable.Empty(Of MiuModule.MiuBus)())

            Return allMIU.Concat(sluMIU).ToList()
        End Function

        Public Function get_slu_id() As Integer
            Return slu_id
        End Function

        Public Sub set_slu_id(progressivo As Integer)
            slu_id = progressivo
        End Sub

        Public Function get_all_busitem_zacs() As List(Of Types.BusItem)
            Dim zacs As New List(Of Types.BusItem)

            ' The starting list is replaced by findZM's result for the SLU, and each ECU's results
            ' are appended after it.
            zacs = Funzioni.findZM(1, get_slu.slot, True)
            For idx As Integer = 0 To get_lista_ecu().Count - 1
                Dim plantEcu = get_lista_ecu()(idx)
                Dim listaZac = Funzioni.findZM(1, plantEcu.slot, True)

                For Each zac In listaZac
                    zacs.Add(zac)
                Next
            Next

            ' Sorts keys as numbers by left-padding each ':'-separated part to five digits. "2:10"
            ' becomes "00002:00010" and "2:9" becomes "00002:00009", so 2:9 sorts first, where a
            ' plain string sort would put 2:10 first.
            zacs = zacs.OrderBy(Function(b)
                                    Dim separ = ":"
                                    Dim keyb As String() = b.key.Split(":"c)
                                    Return String.Join(separ, keyb.[Select](Function(part) part.PadLeft(5, "0"c)))
                                End Function).ToList()

            Return zacs
        End Function

        ''' <summary>
        ''' Unlike get_all_busitem_zacs, returns the ZacZone objects themselves from the slot
        ''' dictionaries, SLU first and then each ECU, with the same padded Oid sort.
        ''' </summary>
        Public Function get_all_zacs() As List(Of ZacModule.ZacZone)
            Dim zacs As New List(Of ZacModule.ZacZone)

            ' Add zacs from slu
            If get_slu.slot IsNot Nothing Then
                For Each slot In get_slu.slot.Values.OfType(Of ZacModule.ZacZone)
                    zacs.Add(slot)
                Next
            End If

            If get_lista_ecu() IsNot Nothing Then

                For idx As Integer = 0 To get_lista_ecu().Count - 1

                    ' Every ECU in the list needs a non-null slot dictionary here, since only the
                    ' SLU's is checked.
                    Dim plantEcu = get_lista_ecu()(idx)
                    ' Add zacs from ecu
                    For Each slot In plantEcu.slot.Values.OfType(Of ZacModule.ZacZone)
                        zacs.Add(slot)
                    Next
                Next
            End If

            zacs = zacs.OrderBy(Function(z)
                                    Dim separ = ":"
                                    Dim keyb As String() = z.Oid.Split(":"c)
                                    Return String.Join(separ, keyb.[Select](Function(part) part.PadLeft(5, "0"c)))
                                End Function).ToList()

            Return zacs
        End Function

        ''' <summary>
        ''' Gathers MmlBus entries the same way as get_all_zacs but does not sort them. The order is
        ''' the SLU slots, then each ECU in list order, following each dictionary's enumeration
        ''' order.
        ''' </summary>
        Public Function get_all_mmls() As List(Of MmlModule.MmlBus)
            Dim mmls As New List(Of MmlModule.MmlBus)

            ' Add mmls from slu
            If get_slu.slot IsNot Nothing Then
                For Each slot In get_slu.slot.Values.OfType(Of MmlModule.MmlBus)
                    mmls.Add(slot)
                Next
            End If

            If get_lista_ecu() IsNot Nothing Then

                For idx As Integer = 0 To get_lista_ecu().Count - 1

                    Dim plantEcu = get_lista_ecu()(idx)
                    ' Add mmls from ecu
                    For Each slot In plantEcu.slot.Values.OfType(Of MmlModule.MmlBus)
                        mmls.Add(slot)
                    Next
                Next
            End If

            Return mmls
        End Function

        ''' <summary>
        ''' Reads the whole binDIR\bin\tabPE.bin (see setbinaryevent) and appends it to file_pe in
        ''' 32-byte records. A missing or empty file adds nothing, and nothing is cleared first, so
        ''' repeated calls accumulate.
        ''' </summary>
        Sub fillPE(ByVal _path As String)

            _pathName = IO.Path.GetDirectoryName(_path)
            Dim fullPath As String = _pathName + "\bin\tabPE.bin"

            'lettura file tabpe
            If IO.File.Exists(fullPath) Then


                Dim pe As New IO.FileInfo(fullPath)
                Const lunghezzaPe As Integer = 32
                Using sPE As IO.FileStream = pe.OpenRead()
                Dim tot As Long = sPE.Length
                If tot > 0 Then 'c'è almeno un file
                    Dim pearray(CInt(tot - 1)) As Byte
                    sPE.Read(pearray, 0, CInt(tot))
                    Dim i As Integer
                    Dim begin As Integer
                    Dim fine As Integer
                    ' Integer division drops a trailing partial record: a 70-byte file gives
                    ' records for bytes 0-31 and 32-63, and the last 6 bytes are ignored.
                    For i = 0 To CInt(tot \ lunghezzaPe) - 1
                        begin = i * lunghezzaPe
                        fine = begin + lunghezzaPe - 1
                        ' A new array per record keeps each list entry independent of the read
                        ' buffer and of the other entries.
                        Dim array_pe(lunghezzaPe - 1) As Byte
                        For j As Integer = begin To fine
                            array_pe(j - begin) = pearray(j)
                        Next

                        file_pe.Add(array_pe)
                    Next

                End If
                End Using

            End If

        End Sub

        Public Sub SetSlu(meSLU As SluDevice.SluRecord)
            Me.plant_slu = meSLU
        End Sub

        Public Function get_file_pe() As List(Of Byte())
            Return file_pe
        End Function

        Public Sub set_file_pe(nuova_lista As List(Of Byte()))
            file_pe = nuova_lista
        End Sub


        ''' <summary>
        ''' Uses the same scheme as fillPE for tabADDR.bin, appending 32-byte records to file_addr.
        ''' </summary>
        Sub fillADDR(ByVal _path As String)

            _pathName = IO.Path.GetDirectoryName(_path)
            Dim fullPath As String = _pathName + "\bin\tabADDR.bin"

            'lettura file tabaddr
            If IO.File.Exists(fullPath) Then

                Dim addr As New IO.FileInfo(fullPath)
                Const lunghezzapa As Integer = 32

                Using sPA As IO.FileStream = addr.OpenRead()

                Dim tot As Long = sPA.Length
                If tot > 0 Then 'c'è almeno un file
                    Dim paarray(CInt(tot - 1)) As Byte
                    sPA.Read(paarray, 0, CInt(tot))
                    Dim i As Integer
                    Dim begin As Integer
                    Dim fine As Integer
                    For i = 0 To CInt(tot \ lunghezzapa) - 1
                        begin = i * lunghezzapa
                        fine = begin + lunghezzapa - 1
                        Dim array_addr(lunghezzapa - 1) As Byte
                        For j As Integer = begin To fine
                            array_addr(j - begin) = paarray(j)
                        Next
                        file_addr.Add(array_addr)
                    Next

                End If
                End Using

            End If


        End Sub

        Public Function get_file_addr() As List(Of Byte())
            Return file_addr
        End Function

        Public Sub set_file_addr(nuova_lista As List(Of Byte()))
            file_addr = nuova_lista
        End Sub

        ''' <summary>
        ''' Uses the same scheme for tabSRC.bin with 16-byte records, so a 40-byte file yields two
        ''' records and the 8 leftover bytes are dropped.
        ''' </summary>
        Sub fillSRC(ByVal _path As String)

            _pathName = IO.Path.GetDirectoryName(_path)
            Dim fullPath As String = _pathName + "\bin\tabSRC.bin"

            'lettura file tabsrc
            If IO.File.Exists(fullPath) Then

                Dim src As New IO.FileInfo(fullPath)
                Const lunghezzaSRC As Integer = 16
                Using sSRC As IO.FileStream = src.OpenRead()

                Dim tot As Long = sSRC.Length
                If tot > 0 Then 'c'è almeno un file
                    Dim srcarray(CInt(tot - 1)) As Byte
                    sSRC.Read(srcarray, 0, CInt(tot))
                    Dim i As Integer
                    Dim begin As Integer
                    Dim fine As Integer
                    For i = 0 To CInt(tot \ lunghezzaSRC) - 1
                        begin = i * lunghezzaSRC
                        fine = begin + lunghezzaSRC - 1
                        Dim array_src(lunghezzaSRC - 1) As Byte
                        For j As Integer = begin To fine
                            array_src(j - begin) = srcarray(j)
                        Next
                        file_src.Add(array_src)
                    Next

                End If
                End Using

            End If

        End Sub
        ''' <summary>
        ''' Uses the same scheme for tabDAB.bin, appending 4-byte records to file_dab.
        ''' </summary>
        Sub fillDAB(ByVal _path As String)

            _pathName = IO.Path.GetDirectoryName(_path)
            Dim fullPath As String = _pathName + "\bin\tabDAB.bin"

            'lettura file tabDAB
            If IO.File.Exists(fullPath) Then

                Dim dab As New IO.FileInfo(fullPath)
                Const lunghezzaDab As Integer = 4
                Using sDAB As IO.FileStream = dab.OpenRead()

                Dim tot As Long = sDAB.Length
                If tot > 0 Then
                    Dim dabarray(CInt(tot - 1)) As Byte
                    sDAB.Read(dabarray, 0, CInt(tot))
                    sDAB.Close()
                    Dim i As Integer
                    Dim begin As Integer
                    Dim fine As Integer
                    For i = 0 To CInt(tot \ lunghezzaDab) - 1
                        begin = i * lunghezzaDab
                        fine = begin + lunghezzaDab - 1
                        Dim array_dab(lunghezzaDab - 1) As Byte
                        For j As Integer = begin To fine
                            array_dab(j - begin) = dabarray(j)
                        Next
                        file_dab.Add(array_dab)
                    Next
                End If
                End Using
            End If

        End Sub
        ''' <summary>
        ''' Returns the ids 1 to 54 not taken on the given bus by other keyboards; the keyboard
        ''' whose id is passed keeps its own id. With keyboards 3 and 5 on bus 2,
        ''' get_valid_kbd_id(2, 5) omits 3 but keeps 5. The default 0 is outside the range, so every
        ''' used id on the bus is removed.
        ''' </summary>
        Public Function get_valid_kbd_id(bus As Integer, Optional id As Integer = 0) As List(Of Integer)

            Dim idList As New List(Of Integer)

            For Idx = 1 To 54
                idList.Add(Idx)
            Next

            For Each k In tastiere
                If CInt(k.get_bus()) = bus AndAlso CInt(k.get_id()) <> id Then
                    idList.Remove(CInt(k.get_id()))
                End If
            Next

            Return idList

        End Function

        Public Function get_file_src() As List(Of Byte())
            Return file_src
        End Function

        Public Function get_file_dab() As List(Of Byte())
            Return file_dab
        End Function

        ''' <summary>
        ''' Creates the directory if needed and derives the project file as
        ''' &lt;path&gt;\&lt;name&gt;.bpp, plus the MESSAGES audio folder under it. SetName must
        ''' come first for the file name to be right, because later SetName calls do not update
        ''' _fullName.
        ''' </summary>
        Public Sub SetPathName(ByVal path As String)

            _pathName = path
            If Not IO.Directory.Exists(_pathName) Then IO.Directory.CreateDirectory(_pathName)
            _fullName = _pathName & "\" & GetName & ".bpp"
            _audioPath = _pathName & "\\MESSAGES\"
            If Not IO.Directory.Exists(_audioPath) Then IO.Directory.CreateDirectory(_audioPath)

        End Sub

        ReadOnly Property GetName As String
            Get
                Return _name

            End Get

        End Property
        Public Sub SetName(ByVal name As String)
            _name = name

        End Sub

        ''' <summary>
        ''' Builds and creates the MESSAGES folder on first read if no earlier call has set
        ''' _audioPath.
        ''' </summary>
        Public ReadOnly Property AudioPath As String
            Get
                If String.IsNullOrEmpty(_audioPath) Then
                    _audioPath = _pathName & "\\MESSAGES\"
                    If Not IO.Directory.Exists(_audioPath) Then IO.Directory.CreateDirectory(_audioPath)
                End If

                Return _audioPath

            End Get

        End Property

        Public Property FullName As String
            Get
                Return _fullName
            End Get
            Set(value As String)
                _fullName = value
            End Set
        End Property

        ''' <summary>
        ''' Each read recomputes _audioPath from the current _pathName and creates both folders if
        ''' absent, so reading this property touches the file system.
        ''' </summary>
        ReadOnly Property GetPathName As String
            Get
                _audioPath = _pathName & "\\MESSAGES\"
                If Not IO.Directory.Exists(_audioPath) Then IO.Directory.CreateDirectory(_audioPath)
                If Not IO.Directory.Exists(_pathName) Then IO.Directory.CreateDirectory(_pathName)
                Return _pathName
            End Get

        End Property
        Public Sub set_file_src(nuova_lista As List(Of Byte()))
            file_src = nuova_lista
        End Sub

        Public Sub set_file_dab(nuova_lista As List(Of Byte()))
            file_dab = nuova_lista
        End Sub

        ''' <summary>
        ''' Unlike the other fill routines, appends the whole tabSLU.bin as a single entry. It is
        ''' not called from setbinaryevent, and repeated calls add more entries.
        ''' </summary>
        Sub fillSLU(ByVal _path As String)

            _pathName = IO.Path.GetDirectoryName(_path)
            Dim fullPath As String = _pathName + "\bin\tabSLU.bin"

            'lettura file tabslu


            If IO.File.Exists(fullPath) Then

                Dim tabslu As New IO.FileInfo(fullPath)

                Using sSLU As IO.FileStream = tabslu.OpenRead()

                Dim tot As Long = sSLU.Length
                If tot > 0 Then
                    Dim sluarray(CInt(tot - 1)) As Byte
                    sSLU.Read(sluarray, 0, CInt(tot))
                    sSLU.Close()

                    file_slu.Add(sluarray)

                End If
                End Using

            End If

        End Sub

        Public Function get_file_slu() As List(Of Byte())
            Return file_slu
        End Function

        Public Sub set_file_slu(nuova_lista As List(Of Byte()))
            file_slu = nuova_lista
        End Sub

        Public Function get_slu() As SluDevice.SluRecord
            Return plant_slu
        End Function

        ''' <summary>
        ''' Replaces the ECU with the matching Oid at the same index, keeping list order and
        ''' ecu_number. A match is recognised by a non-Nothing Oid on the value FirstOrDefault
        ''' returns; an unknown ECU only prints a console message.
        ''' </summary>
        Public Sub UpdateEcu(ecu As EcuModule.Ecu)

            Dim myec As EcuModule.Ecu = Me.lista_ecu.FirstOrDefault(Function(e) e.Oid = ecu.Oid)

            If myec.Oid IsNot Nothing Then
                Dim index As Integer = Me.lista_ecu.IndexOf(myec)

                Me.lista_ecu.RemoveAt(index)
                Me.lista_ecu.Insert(index, ecu)
            Else
                Console.WriteLine("ECU not found in lista_ecu.")
            End If


        End Sub

        ''' <summary>
        ''' Keeps ecu_number equal to the list count after each add.
        ''' </summary>
        Public Sub AddEcu(ecu As EcuModule.Ecu)
            Me.lista_ecu.Add(ecu)
            Me.set_ecu_number(Me.lista_ecu.Count)
        End Sub

        Public Function get_lista_ecu() As List(Of EcuModule.Ecu)
            Return lista_ecu
        End Function

        ''' <summary>
        ''' Expects at least two values, x then y. save_xml writes them as X_POS and Y_POS.
        ''' </summary>
        Public Sub set_position(coordinates As Integer())
            xPOS = coordinates(0)
            yPOS = coordinates(1)

        End Sub

        Public Function get_plant_id() As Integer
            Return Id
        End Function

        Public Function get_ismaster() As Boolean
            Return IsMaster
        End Function
        Public Function get_ecu_number() As Integer
            Return ecu_number
        End Function
        Public Function get_zone() As Hashtable
            Return zone
        End Function
        Public Sub set_ecu_number(numero As Integer)
            ecu_number = numero
        End Sub
        Public Sub set_zone(ByVal zone_impianto As Hashtable)
            zone = zone_impianto
        End Sub
        Public Sub add_tastiere(ByVal tast As Keyboards.Keyboard)
            tastiere.Add(tast)

        End Sub
        Public Sub remove_tastiere(ByVal tast As Keyboards.Keyboard)
            tastiere.Remove(tast)

        End Sub
        Public Function get_tastiere() As List(Of Keyboards.Keyboard)
            Return tastiere

        End Function
        Public Sub set_tastiere(ByVal kbds As List(Of Keyboards.Keyboard))
            tastiere = kbds

        End Sub
        Public Function get_dab() As List(Of Selection.tDABENTRY)
            Return dab

        End Function
        Public Sub set_dab(ByVal _dabs As List(Of Selection.tDABENTRY))
            dab = _dabs

        End Sub

        Public Sub set_ismaster(ByVal b As Boolean)

            IsMaster = b
        End Sub

        ''' <summary>
        ''' Writes one element named PLANT_ plus Id, holding name, stored path, position and master
        ''' flag. Id itself appears only in the element name, and RACK_UID is written only when it
        ''' is non-zero.
        ''' </summary>
        Public Sub save_xml(ByRef writer As XmlTextWriter)

            writer.WriteStartElement("PLANT_" & CStr(Id))

            writer.WriteStartElement("PLANT_NAME")
            writer.WriteString(GetName)
            writer.WriteEndElement()

            writer.WriteStartElement("PLANT_PATH")
            writer.WriteString(_fullName)
            writer.WriteEndElement()

            writer.WriteStartElement("X_POS")
            writer.WriteString(xPOS.ToString)
            writer.WriteEndElement()

            writer.WriteStartElement("Y_POS")
            writer.WriteString(yPOS.ToString)
            writer.WriteEndElement()

            writer.WriteStartElement("MASTER")
            writer.WriteString(Me.IsMaster.ToString)
            writer.WriteEndElement()

            If Me.RackUID <> 0 Then
                writer.WriteStartElement("RACK_UID")
                writer.WriteString(Me.RackUID.ToString)
                writer.WriteEndElement()
            End If

            writer.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Reads back what save_xml wrote except Id, which the caller must take from the element
        ''' name. CInt and CUInt throw on non-numeric text, a missing RACK_UID leaves RackUID
        ''' unchanged, and the whole node is echoed to the console first.
        ''' </summary>
        Public Sub load_xml(ByRef reader As XmlNode)
            Console.WriteLine("Full XML Content:")
            Console.WriteLine(reader.OuterXml)

            _name = reader("PLANT_NAME").InnerText
            FullName = reader("PLANT_PATH").InnerText
            xPOS = CInt(reader("X_POS").InnerText)
            yPOS = CInt(reader("Y_POS").InnerText)
            ' Boolean.ToString writes "True", so only that exact text restores a master.
            IsMaster = reader("MASTER").InnerText = "True"
            Dim UidNode As XmlNode = reader.SelectSingleNode("RACK_UID")
            If UidNode IsNot Nothing Then
                RackUID = CUInt(UidNode.InnerText)
            End If


        End Sub

        ''' <summary>
        ''' Returns this plant's ZAC bus items in padded key order, followed by the user groups
        ''' registered for its Id.
        ''' </summary>
        Friend Function GetPlantDestinations() As List(Of Types.BusItem)
            Dim L As New List(Of Types.BusItem)

            L.AddRange(get_all_busitem_zacs)

            L.AddRange(Funzioni.GetUserGroupsByPlantId(Me.Id))
            Return L
        End Function

        ''' <summary>
        ''' A Nothing or empty password falls back to the project-type default, so setting "" brings
        ''' the default back. GetPwd3 below follows the same rule.
        ''' </summary>
        Function GetPwd2() As String
            If Not String.IsNullOrEmpty(Pwd2) Then
                Return Pwd2
            End If
            Return DefaultPwd2
        End Function
        Function GetPwd3() As String
            If Not String.IsNullOrEmpty(Pwd3) Then
                Return Pwd3
            End If
            Return DefaultPwd3
        End Function
        Sub SetPwd2(p2 As String)
            Pwd2 = p2

        End Sub
        Sub SetPwd3(p3 As String)
            Pwd3 = p3

        End Sub

        ''' <summary>
        ''' Replaces the whole SD state value held by this structure.
        ''' </summary>
        Public Sub SetSD(sd As SdCard.SdCardState)
            Me.Sd = sd
        End Sub
    End Structure


End Module
