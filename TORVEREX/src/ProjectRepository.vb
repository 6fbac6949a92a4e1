' Keeps a project's in-memory state in the ProjectState structure (information, plants, groups,
' address book, SD wave repositories and zone settings) and moves it to and from XML. loadProject
' reads a project: after init_system it either turns one plant file into a new project through
' Import_Project or loads the PLANT_n nodes of a project file through LoadRack, then rewrites
' groups and address book entries against the loaded zones. Plant files are encrypted XML, read by
' open_raw_project_best and written by saveRack in writeXmlRack's layout. On import, the
' destinations of keys, contact inputs, zones and MIUs are remapped to the new plant id and to
' groups imported beforehand.
Imports System.Environment
Imports System.IO
Imports System.Text.Encoding
Imports System.Windows.Forms
Imports System.Xml
Imports TORVEREX.header
Imports TORVEREX.DabUtils
Imports TORVEREX.Language

Public Class ProjectRepository
    ''' <summary>
    ''' Because plant.tPLANT is used with Nullable(Of ...), it is a value type, so entries read from
    ''' PLANT are copies. Methods that change a plant store the modified copy back into the list
    ''' (UpdatePlant, UpdateEv6z, aggiorna_lista, update_positions); without that step the change
    ''' would not reach PLANT.
    ''' </summary>
    Public Structure ProjectState
        Dim INFO As ProjectInfoModule.tINFO
        Dim Ecus As List(Of EcuModule.Ecu)
        Dim PLANT As List(Of plant.tPLANT)
        Dim Matrix As SluDevice.SluRecord
        ''' <summary>
        ''' Groups and Dabs are project-wide; writeXmlRack saves only the part tied to the given
        ''' plant Id, while save_project passes 0.
        ''' </summary>
        Dim Groups As GroupUtilities.tGRPMAN
        Dim Dabs As Selection.DabTable
        ''' <summary>
        ''' DELETED starts as an empty list in init_system and is handed out by
        ''' get_deleted_plant_list; this structure itself never adds to it.
        ''' </summary>
        Dim DELETED As List(Of plant.tPLANT)
        Public IsImported As Boolean
        ''' <summary>
        ''' Both repositories are replaced with new instances on each sdLoad call. After several
        ''' plants are loaded they hold the last plant's SD data, which is what sdSave writes.
        ''' </summary>
        Public SLU_WAVE_REPO As SdCard.tREPO
        Public ZAC_WAVE_REPO As SdCard.tREPO

        Private pwd_2, pwd_3 As String

        ''' <summary>
        ''' Set by init_system from the project type: EV1000 projects get the same value for both
        ''' levels, and other types get a distinct value per level. Apart from init_system, only the
        ''' getters and setters below touch them here.
        ''' </summary>
        Public DefaultPwd2 As String
        Public DefaultPwd3 As String

        Dim mius As List(Of MiuModule.MiuBus)
        ''' <summary>
        ''' Filled by ConvertImportedGroups with the groups it rebuilt and read by
        ''' ConvertImportedDAB, so ConvertImportedGroups has to run first, as loadProject does.
        ''' </summary>
        Public resultGroups As List(Of GroupUtilities.Group)
        ''' <summary>
        ''' Loaded by ZoneLoad, with fixed fallback values when the node is absent or unreadable,
        ''' and written out by writeXmlRack for each plant saved. All plant files saved from one
        ''' instance therefore receive the same settings.
        ''' </summary>
        Private ZAC_SETTINGS As ZacModule.ZacSettings
        ''' <summary>
        ''' Reset to False at the start of loadProject and set to True on each of its failure paths.
        ''' Callers need it because loadProject also returns False after a successful load that did
        ''' not change the project path.
        ''' </summary>
        Public LastLoadFailed As Boolean

        ''' <summary>
        ''' Resets the per-project collections before a load. The project type tested below is read
        ''' from Funzioni.ProjMan at call time. In loadProject this runs before INFO is read, so the
        ''' defaults follow whatever type the manager held beforehand.
        ''' </summary>
        Sub init_system()
            Dabs.init()
            Groups.init_groups()
            PLANT = New List(Of plant.tPLANT)
            DELETED = New List(Of plant.tPLANT)
            mius = New List(Of MiuModule.MiuBus)
            IsImported = False

            If Funzioni.ProjMan.get_project_info().projectType = ProjectInfoModule.ProjectType.EV1000 Then
                DefaultPwd2 = "0000"
                DefaultPwd3 = "0000"
            Else
                DefaultPwd2 = "2222"
                DefaultPwd3 = "3333"
            End If
        End Sub

        ''' <summary>
        ''' Guarantees a user group with fakebus "G:1:1" named ALL; calling it again finds the group
        ''' and adds nothing. Import_Project calls it just before it looks that group up to add the
        ''' new plant, its SLU, its ECUs and its zones.
        ''' </summary>
        Sub InitAllGroupExists()
            Dim userGroups = Groups.get_user_groups().Cast(Of GroupUtilities.Group)()
            If Not userGroups.Any(Function(g) g.fakebus = "G:1:1") Then
                Dim defaultGroup As GroupUtilities.Group
                defaultGroup.init_group("G:1:1")
                defaultGroup.name = "ALL"
                defaultGroup.isLoop = False
                Groups.add_user_group(defaultGroup)
            End If
        End Sub

        ''' <summary>
        ''' Collects a plant's MIUs: first those of its SLU, then those of each ECU in list order.
        ''' For example, an SLU with two MIUs and two ECUs with one each give four entries, with the
        ''' SLU ones first. The plant is looked up by Id through Funzioni.ProjMan rather than in
        ''' this instance's PLANT, and only the SLU's list is checked for Nothing before AddRange.
        ''' </summary>
        Friend Function [get_miu](plantId) As List(Of MiuModule.MiuBus)
            Dim resultList As List(Of MiuModule.MiuBus) = New List(Of MiuModule.MiuBus)
            Dim miuList As List(Of MiuModule.MiuBus)
            Dim currentPlant As plant.tPLANT = Funzioni.ProjMan.get_plant(plantId)
            Dim currentSlu As SluDevice.SluRecord = currentPlant.get_slu()
            miuList = currentSlu.get_mius()
            If miuList IsNot Nothing Then
                resultList.AddRange(miuList)
            End If

            For Each currentEcu As EcuModule.Ecu In Funzioni.ProjMan.get_plant(plantId).lista_ecu
                resultList.AddRange(currentEcu.get_mius())
            Next

            Return resultList
        End Function


        Sub set_info(inf As ProjectInfoModule.tINFO)
            INFO = inf

        End Sub

        ''' <summary>
        ''' Copies INFO into the caller's variable through the ByRef parameter; this is the
        ''' counterpart of set_info.
        ''' </summary>
        Sub get_info(ByRef inf As ProjectInfoModule.tINFO)
            inf = INFO

        End Sub

        ''' <summary>
        ''' Returns 0 when PLANT has not been created yet, so the count can be asked for before
        ''' init_system.
        ''' </summary>
        Function get_plant_count() As Integer
            If PLANT Is Nothing Then
                Return 0
            End If
            Return PLANT.Count
        End Function

        Function get_plant_list() As List(Of plant.tPLANT)
            Return PLANT
        End Function

        ''' <summary>
        ''' Stores the caller's list itself, not a copy, so later changes made through either
        ''' reference are seen by both. Passing Nothing makes get_plant_count return 0 again.
        ''' </summary>
        Sub set_plant_list(ByRef l As List(Of plant.tPLANT))
            PLANT = l
        End Sub

        Function get_deleted_plant_list() As List(Of plant.tPLANT)
            Return DELETED
        End Function

        ''' <summary>
        ''' plant_position and kbd_position are list positions, not Ids. A negative plant position
        ''' is ignored without notice, and positions past the end throw ArgumentOutOfRangeException
        ''' from the list indexer.
        ''' </summary>
        Sub set_kbd(_kbd As Keyboards.Keyboard, kbd_position As Integer, plant_position As Integer)
            If plant_position < 0 Then
                Return
            End If
            PLANT(plant_position).get_tastiere()(kbd_position) = _kbd
        End Sub

        ''' <summary>
        ''' Replaces the keyboard that has the same uniqueID in the plant found by Id. When none
        ''' matches, FindIndex returns -1 and the indexer throws ArgumentOutOfRangeException;
        ''' negative Ids return early.
        ''' </summary>
        Public Sub UpdateKeyboard(kbd As Keyboards.Keyboard, plantId As Integer)
            If plantId < 0 Then Return

            Dim plantKeyboards = get_plant(plantId).get_tastiere()
            Dim index = plantKeyboards.FindIndex(Function(x) x.uniqueID = kbd.uniqueID)
            plantKeyboards(index) = kbd
        End Sub

        ''' <summary>
        ''' Scans every keyboard of the plant without stopping at the first hit, so if several share
        ''' kbd_uid, each gets the key written at keyID. No match changes nothing.
        ''' </summary>
        Sub update_key(_key As Keyboards.tKey, keyID As Integer, kbd_uid As Integer, ByRef impianto As plant.tPLANT)
            Dim lista As List(Of Keyboards.Keyboard)
            lista = impianto.get_tastiere()
            For z = 0 To lista.Count - 1
                If lista(z).uniqueID = kbd_uid Then
                    lista(z).set_key(keyID, _key)
                End If
            Next

        End Sub

        ''' <summary>
        ''' Overwrites every entry whose name equals impianto_nome with the given plant. Since
        ''' entries are values, this is how an edited copy gets back into PLANT. With no match the
        ''' list is left as it is.
        ''' </summary>
        Sub aggiorna_lista(impianto_nome As String, ByRef impianto As plant.tPLANT)

            For j = 0 To PLANT.Count - 1
                If PLANT(j).GetName = impianto_nome Then
                    PLANT(j) = impianto
                End If
            Next
        End Sub

        ''' <summary>
        ''' Matches by Id and overwrites that entry with the caller's copy. An Id that is not in the
        ''' list gives index -1, and the indexer throws.
        ''' </summary>
        Friend Sub UpdatePlant(currentPlant As plant.tPLANT)
            Dim plantIndex = PLANT.FindIndex(Function(x) x.Id = currentPlant.Id)
            Dim plantFromList As plant.tPLANT = PLANT(plantIndex)
            PLANT(plantIndex) = currentPlant
        End Sub

        ''' <summary>
        ''' List.Find returns the element type's default when nothing matches. Since tPLANT is a
        ''' value type, that default is wrapped into the Nullable, so the result has a value even
        ''' when no plant has the name. FindPlantByPlantId behaves the same way.
        ''' </summary>
        Public Function FindPlantByName(name As String) As Nullable(Of plant.tPLANT)
            Dim plantFromList As plant.tPLANT = PLANT.Find(Function(x) x.GetName() = name)
            Return plantFromList
        End Function

        Public Function FindPlantByPlantId(id As Integer) As Nullable(Of plant.tPLANT)
            Dim plantFromList As plant.tPLANT = PLANT.Find(Function(x) x.Id = id)
            Return plantFromList
        End Function

        ''' <summary>
        ''' Sets the SLU of the plant with the given Id. The entry is fetched as a copy, changed,
        ''' and written back at the same index; without the write-back on the last line, PLANT would
        ''' keep the old SLU.
        ''' </summary>
        Public Sub UpdateEv6z(meSLU As SluDevice.SluRecord, id As Integer)

            Dim plantIndex = PLANT.FindIndex(Function(x) x.Id = id)
            Dim plantFromList As plant.tPLANT = PLANT(plantIndex)

            plantFromList.plant_slu = meSLU
            PLANT(plantIndex) = plantFromList
        End Sub

        ''' <summary>
        ''' Writes the project-level document: Informations, then Architecture with one PLANT child
        ''' per plant in list order, then Groups and DAB saved with 0 as the plant argument.
        ''' writeXmlRack, used for plant files, passes the plant's Id instead.
        ''' </summary>
        Sub save_project(ByRef writer As XmlTextWriter)

            writer.WriteStartElement("Informations")
            INFO.save_xml(writer, False)
            writer.WriteEndElement()

            writer.WriteStartElement("Architecture")
            writer.WriteStartElement("PLANT")
            For i As Integer = 0 To get_plant_count() - 1
                Me.PLANT(i).save_xml(writer)
            Next
            writer.WriteEndElement()
            writer.WriteEndElement()


            writer.WriteStartElement("Groups")
            Groups.save_xml(writer, 0)
            writer.WriteEndElement()

            writer.WriteStartElement("DAB")
            Dabs.save_xml(writer, 0)
            writer.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Reads the plant file at fileName and returns its decoded password. The name up to the
        ''' first dot is used, so "Hall.v2.bpp" gives "Hall". When the folder holding the file has
        ''' no files, no Return is reached and the function yields Nothing, the default for String.
        ''' A missing file gives a Nothing document, on which loadPassword fails.
        ''' </summary>
        Public Function GetPassword(fileName As String) As String

            Dim tmpFileName = Path.GetFileName(fileName).Split(".")(0)

            '' !!! only one directory in files for import operation
            Dim tmpFiles = Directory.GetFiles(Path.Combine(Path.GetDirectoryName(fileName)))

            If tmpFiles.Count > 0 Then
                Dim tmpPlant = New plant.tPLANT(tmpFileName, fileName, 1, False, Nothing)
                Dim doc = open_raw_project_best(tmpPlant.FullName)
                loadPassword(doc, tmpPlant)

                Dim psw = Funzioni.decPWD(tmpPlant.Info.Password)
                Return psw
            End If

        End Function

        ''' <summary>
        ''' Reads the plant file the same way as GetPassword but returns the plant's whole Info.
        ''' With an empty folder it returns the default value of tINFO.
        ''' </summary>
        Public Function GetInfo(fileName As String) As ProjectInfoModule.tINFO
            Dim tmpFileName = Path.GetFileName(fileName).Split(".")(0)

            '' !!! only one directory in files for import operation
            Dim tmpFiles = Directory.GetFiles(Path.Combine(Path.GetDirectoryName(fileName)))

            If tmpFiles.Count > 0 Then
                Dim tmpPlant = New plant.tPLANT(tmpFileName, fileName, 1, False, Nothing)
                Dim doc = open_raw_project_best(tmpPlant.FullName)
                loadPassword(doc, tmpPlant)

                Return tmpPlant.Info
            End If

        End Function
        ''' <summary>
        ''' Adds one plant file as a new plant. It checks the folder and its MESSAGES subfolder,
        ''' chooses the Id and master flag, and loads passwords and info. It then imports groups,
        ''' loads zones and keyboards, remaps key destinations, and loads the address book, SD and
        ''' SLU (remapping its contact inputs). After that it loads ECUs and the loop id, fills
        ''' data, remaps zones and MIUs, fills the default group, and finally appends the plant.
        ''' Returns True only after add_plant; every failure shows a message and returns False.
        ''' </summary>
        Public Function Import_Project(fileName As String, myfolder As String, isImport As Boolean, Optional IsOpen As Boolean = True, Optional importedPlant As plant.tPLANT = Nothing, Optional IsBPP As Boolean = False) As Boolean

            Try
                ' Estrai il nome del file senza l'estensione
                Dim tmpFileName As String = Path.GetFileName(fileName).Split(".")(0)

                ' Verifica se esiste il percorso della cartella
                Dim folderPath As String = Path.Combine(Path.GetDirectoryName(fileName))

                ' Ottieni la lista dei file nella cartella
                Dim tmpFiles() As String = Directory.GetFiles(folderPath)

                ' Directory.GetFiles lists only the files directly in the folder, so a folder that
                ' contains only subfolders counts as empty here.
                If tmpFiles.Count <= 0 Then
                    FlyoutMessageHelper.Show("Plant not compiled!", Localize("It's not possible to add selected plant"), FlyoutMessageHelper.FlyoutMessageType.OK)
                    Return False
                End If

                'verifica che il progetto sia completo

                Dim msgpath As String = "\MESSAGES\"
                ' msgpath trimmed of its backslashes gives "MESSAGES", a subfolder that must sit
                ' next to the plant file; without it nothing is loaded.
                If Not System.IO.Directory.Exists(System.IO.Path.Combine(folderPath, msgpath.Trim("\"c))) Then
                    FlyoutMessageHelper.Show("Error", Localize("This project is incomplete or corrupted - required files are missing"), FlyoutMessageHelper.FlyoutMessageType.OK)
                    Return False
                End If

                Dim setMaster As Boolean = True, firstImport As Boolean = True
                Dim plantId As Integer

                ' Comparing an Integer with Nothing compares it with 0, so this branch is taken
                ' when the manager holds no plants, and the new plant gets Id 1.
                If Funzioni.ProjMan.get_plant_count() = Nothing Then
                    plantId = 1
                    firstImport = True
                Else
                    Dim importedPlantsList As List(Of plant.tPLANT) = Funzioni.ProjMan.get_plant_list()
                    ' The new Id is the last listed plant's Id plus one. For example, plants
                    ' listed with Ids 1, 2, 5 give 6; the value comes from list order, not from
                    ' the largest Id.
                    plantId = importedPlantsList(Funzioni.ProjMan.get_plant_count - 1).get_plant_id + 1

                    ' If any existing plant is master, the new plant is not made master and no
                    ' question is asked.
                    For i = 0 To importedPlantsList.Count - 1
                        If importedPlantsList(i).get_ismaster Then
                            firstImport = False
                            setMaster = False
                            Exit For
                        End If
                    Next
                End If

                ' Ask for master impianto if it is not opened (imported)
                If firstImport Then
                    ' Asked only when no master exists yet; answering No imports the plant as a
                    ' non-master.
                    Dim result As DialogResult = FlyoutMessageHelper.Show(Localize("Choose master plant"), Localize("Do you want set selected plant as master plant?"), FlyoutMessageHelper.FlyoutMessageType.YesAndNot)
                    setMaster = (result = DialogResult.Yes)
                End If


                Dim importedPlant3 As plant.tPLANT = New plant.tPLANT(tmpFileName, fileName, plantId, setMaster, Nothing)

                ' Passwords and Info are loaded before the groups because ImportXmlForImport is
                ' given importedPlant3.Info.IsMaster.
                Dim DOC = open_raw_project_best(importedPlant3.FullName)
                loadPassword(DOC, importedPlant3)

                'Import group for new plant
                Dim groupsNode = DOC("BPAUDIOPROJ")("Groups")
                ' isImport chooses between merging the plant's groups into an existing project and
                ' opening them as the project's own groups; loadProject calls this function with
                ' isImport False.
                If isImport Then
                    Groups.ImportXmlForImport(groupsNode, importedPlant3, importedPlant3.Info.IsMaster, importedPlant, IsBPP)
                Else
                    Groups.ImportXmlForOpen(groupsNode, importedPlant3, IsBPP)
                    Groups.get_user_groups()
                End If

                ' The master flag read from the file is cleared once the groups are imported, and
                ' the plant's path is moved under myfolder using the file's base name.
                importedPlant3.Info.IsMaster = False
                importedPlant3.SetPathName(myfolder & "\" & tmpFileName)

                importedPlant3.SetPathName(myfolder & "\" & tmpFileName)

                Groups.get_user_groups()

                ' Zones and keyboards must be loaded before UpdateKeyboardDestinations and
                ' UpdateZones run, because those methods rewrite what these calls load.
                Funzioni.ProjMan.load_plant_zones(fileName, importedPlant3)

                Funzioni.ProjMan.load_plant_kbds(fileName, importedPlant3)

                Dim classicGroup As List(Of GroupUtilities.Group) = Funzioni.ProjMan.get_user_groups().Where(Function(g) g.isImported).ToList()

                ' Key destinations are matched against the groups just imported and renumbered
                ' from importedPlant's Id to the new plant's Id.
                UpdateKeyboardDestinations(importedPlant3.get_tastiere(), importedPlant3.Id, importedPlant, IsBPP)

                Dim listDabs As List(Of Selection.tDABENTRY) = Funzioni.ProjMan.load_plant_dabs(fileName, importedPlant3, IsOpen, classicGroup, importedPlant, IsBPP)
                ' A nonzero Count converts to True. The returned entries are shown one per line as
                ' id, two spaces, then destination, under the message about clashes with the
                ' master's address book.
                If listDabs.Count Then
                    FlyoutMessageHelper.Show("Information", Localize("The following list of address book number will be deleted due to overlapping with master ones: ") & System.Environment.NewLine & System.Environment.NewLine & String.Join(Environment.NewLine, listDabs.Select(Function(dab) String.Concat(dab.get_id(), "  ", dab.get_dest()))), FlyoutMessageHelper.FlyoutMessageType.OK)
                End If

                Funzioni.ProjMan.load_plant_sd(fileName, importedPlant3, False)

                ' The SLU is loaded before its contact inputs are remapped;
                ' UpdateGpiDestinationsInMatrix stores the changed SLU back with SetSlu.
                Funzioni.ProjMan.load_plant_slu(fileName, importedPlant3)
                Dim sluplant = importedPlant3.get_slu()

                UpdateGpiDestinationsInMatrix(sluplant, importedPlant3, importedPlant, IsBPP)

                Funzioni.ProjMan.load_plant_ecu(fileName, importedPlant3)

                Funzioni.ProjMan.load_plant_loop_id(fileName, importedPlant3)

                ' fillPE, fillADDR, fillSRC, fillDAB and fillSLU each take the original file name,
                ' not the new path under myfolder.
                importedPlant3.fillPE(fileName)

                importedPlant3.fillADDR(fileName)

                importedPlant3.fillSRC(fileName)

                importedPlant3.fillDAB(fileName)

                importedPlant3.fillSLU(fileName)

                ' Retrieve and update zones

                Dim Zones As List(Of ZacModule.ZacZone) = importedPlant3.get_all_zacs()

                ' Remaps each zone's contact inputs and puts the zone back in its SLU or ECU slot,
                ' then does the same for the plant's MIUs.
                UpdateZones(Zones, importedPlant3, importedPlant, IsBPP)

                InitAllGroupExists()

                ' The default group may have either fakebus "G:1:1" or "GL:1:1"; a Nothing name
                ' means FirstOrDefault found neither. Members added are the plant name and SLU
                ' name, added without a check, then each zone Oid in the SLU slots, then each
                ' ECU's name and zone Oids, skipping any already present.
                Dim defaultGroup As GroupUtilities.Group = Funzioni.ProjMan.get_user_groups().FirstOrDefault(Function(g) g.fakebus = "G:1:1" OrElse g.fakebus = "GL:1:1")

                If defaultGroup.name IsNot Nothing Then
                    ' If group exist,add plant
                    defaultGroup.add_member(importedPlant3.GetName)
                    defaultGroup.add_member(importedPlant3.plant_slu.name)

                    For Each slot In importedPlant3.plant_slu.slot.Values
                        If TypeOf slot Is ZacModule.ZacZone Then
                            If Not defaultGroup.get_members().Contains(CType(slot, ZacModule.ZacZone).oid) Then
                                defaultGroup.add_member(CType(slot, ZacModule.ZacZone).oid)
                            End If
                        End If
                    Next

                    ' Add ecu to the default group
                    For Each currentEcu As EcuModule.Ecu In importedPlant3.get_lista_ecu()
                        ' Check if the group already contains the ECU
                        If Not defaultGroup.get_members().Contains(currentEcu.name) Then
                            ' If the group does not contain the ECU, add it
                            defaultGroup.add_member(currentEcu.name)
                        End If

                        For Each slot In currentEcu.slot.Values
                            If TypeOf slot Is ZacModule.ZacZone Then
                                If Not defaultGroup.get_members().Contains(CType(slot, ZacModule.ZacZone).Oid) Then
                                    defaultGroup.add_member(CType(slot, ZacModule.ZacZone).Oid)
                                End If
                            End If
                        Next

                    Next
                End If

                ' The plant reaches the manager only after all steps have passed. An exception
                ' before this line returns False, but groups and address book entries already
                ' changed by earlier steps are not undone.
                Funzioni.ProjMan.add_plant(importedPlant3)

                Return True
            Catch ex As Exception
                LoggerHelper.LogError("An error occurred while importing the plant: " & ex.Message)
                FlyoutMessageHelper.Show("Error", "An error occurred while importing the plant: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.OK)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Remaps both contact inputs of the SLU with the same rules used for zones, then writes
        ''' the SLU back into plantCFG. Exceptions are logged and shown but not rethrown, so
        ''' Import_Project carries on.
        ''' </summary>
        Public Sub UpdateGpiDestinationsInMatrix(matrix As SluDevice.SluRecord, ByRef plantCFG As plant.tPLANT, Optional importedPlant As plant.tPLANT = Nothing, Optional IsBPP As Boolean = False)
            Try

                'Update gpi destinations
                matrix.ContactInput1 = UpdateGpiDestination(matrix.ContactInput1, importedPlant, IsBPP, plantCFG)
                matrix.ContactInput2 = UpdateGpiDestination(matrix.ContactInput2, importedPlant, IsBPP, plantCFG)

                If matrix.ContactInput1.exPack.destination IsNot Nothing AndAlso matrix.ContactInput1.exPack.destination.StartsWith("GL") Then
                    matrix.ContactInput1.init_gpi(header.PackType.SOUND_PACKET, False)
                End If

                If matrix.ContactInput2.exPack.destination IsNot Nothing AndAlso matrix.ContactInput2.exPack.destination.StartsWith("GL") Then
                    matrix.ContactInput2.init_gpi(header.PackType.SOUND_PACKET, False)
                End If

                plantCFG.SetSlu(matrix)
            Catch ex As Exception

                LoggerHelper.LogError("An error occurred while importing the plant: " & ex.Message)
                FlyoutMessageHelper.Show("Error", "An error occurred while importing the plant: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.OK)
            End Try
        End Sub

        ''' <summary>
        ''' For each keyboard that has keys, builds a new key list and stores it with set_keys. Key
        ''' names combine the bus part and the key's position counted from 1, so bus id "1.3" gives
        ''' "Key 3.1", "Key 3.2" and so on. The name is passed to init_pack whenever a key is reset.
        ''' </summary>
        Public Sub UpdateKeyboardDestinations(keyboards As List(Of Keyboards.Keyboard), idplant As Integer, Optional importedPlant As plant.tPLANT = Nothing, Optional IsBPP As Boolean = False)
            Try
                If keyboards IsNot Nothing Then
                    For Each currentKeyboard In keyboards
                        If currentKeyboard.get_keys() IsNot Nothing Then ' Verifica che le chiavi non siano nulle

                            Dim updatedKeys As New List(Of Keyboards.tKey)
                            Dim Index As Integer = 0
                            Dim busId As String = currentKeyboard.get_busid().ToString()
                            Dim busIdPart As String

                            ' Splits on "." and takes index 1, so "1.3.7" gives "3"; a bus id
                            ' without a dot is used whole.
                            If busId.Contains(".") Then
                                Dim parts As String() = busId.Split("."c)
                                busIdPart = parts(1)
                            Else
                                busIdPart = busId
                            End If

                            For Each key In currentKeyboard.get_keys()
                                Dim keyName As String = "Key " & busIdPart & "." & (Index + 1).ToString()
                                Dim updatedKey As Keyboards.tKey = UpdatekeyDestination(key, importedPlant, IsBPP, idplant, keyName)
                                If updatedKey.exPACK.destination IsNot Nothing AndAlso updatedKey.exPACK.destination.StartsWith("GL") Then
                                    updatedKey.exPACK.init_pack(header.PackType.SOUND_PACKET, False, False, True, keyName)
                                End If
                                updatedKeys.Add(updatedKey)
                                Index += 1
                            Next
                            currentKeyboard.set_keys(updatedKeys) ' Aggiorna l'elenco delle chiavi nella tastiera
                        End If
                    Next
                End If
            Catch ex As Exception

                LoggerHelper.LogError("An error occurred while importing the plant: " & ex.Message)
                FlyoutMessageHelper.Show("Error", "An error occurred while importing the plant: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.OK)
            End Try
        End Sub

        ''' <summary>
        ''' Destinations starting with "G" (which includes "GL") are looked up among the imported
        ''' groups, first as an OldFakeBus and then as a current fakebus, and are replaced by that
        ''' group's fakebus; if neither matches, the key is reset. Destinations starting with "F"
        ''' keep their value. Any other destination is read as fields joined by ":" whose first
        ''' field is a plant Id. A Nothing or empty destination resets the key.
        ''' </summary>
        Public Function UpdatekeyDestination(key As Keyboards.tKey, importedPlant As plant.tPLANT, IsBPP As Boolean, idplant As Integer, keyName As String) As Keyboards.tKey
            Try
                If key.exPACK.destination IsNot Nothing Then
                    If key.exPACK.destination.StartsWith("G") Then

                        Dim destinationToAssign As String = Nothing
                        destinationToAssign = Groups.get_imported_groups().Where(Function(g) g.OldFakeBus IsNot Nothing AndAlso g.OldFakeBus = key.exPACK.destination).Select(Function(g) g.fakebus).FirstOrDefault()
                        If String.IsNullOrEmpty(destinationToAssign) Then
                            destinationToAssign = Groups.get_imported_groups().Where(Function(g) g.fakebus = key.exPACK.destination).Select(Function(g) g.fakebus).FirstOrDefault()
                        End If

                        If Not String.IsNullOrEmpty(destinationToAssign) Then
                            key.exPACK.destination = destinationToAssign
                        Else
                            key.exPACK.init_pack(header.PackType.SOUND_PACKET, False, False, True, keyName)
                        End If

                    ElseIf key.exPACK.destination.StartsWith("F") Then
                        key.exPACK.destination = key.exPACK.destination

                    Else
                        If Not String.IsNullOrEmpty(key.exPACK.destination) Then
                            Dim parts As String() = key.exPACK.destination.Split(":"c)
                            ' The first field is replaced only when a named importedPlant is given
                            ' or IsBPP is set. For example, "3:2:5" with importedPlant.Id 3 and
                            ' idplant 7 becomes "7:2:5", and with IsBPP any first field is
                            ' replaced. A different plant Id resets the key, and if neither
                            ' condition holds the destination stays unchanged. A first field that
                            ' is not a number makes CDbl throw; the catch then returns the key as
                            ' it stands.
                            If parts.Length > 0 AndAlso (importedPlant.GetName IsNot Nothing OrElse IsBPP) Then
                                If CDbl(parts(0)) = importedPlant.Id OrElse IsBPP Then
                                    parts(0) = CStr(idplant)
                                    key.exPACK.destination = String.Join(":", parts)
                                Else
                                    key.exPACK.init_pack(header.PackType.SOUND_PACKET, False, False, True, keyName)
                                End If
                            End If
                        Else
                            key.exPACK.init_pack(header.PackType.SOUND_PACKET, False, False, True, keyName)
                        End If
                    End If
                Else
                    Console.WriteLine("Key destination is Nothing.")
                    key.exPACK.init_pack(header.PackType.SOUND_PACKET, False, False, True, keyName)
                End If

                Return key
            Catch ex As Exception
                LoggerHelper.LogError("An error occurred while importing the plant: " & ex.Message)
                FlyoutMessageHelper.Show("Error", "An error occurred while importing the plant: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.OK)
                Return key
            End Try

        End Function

        ''' <summary>
        ''' For each zone, remaps both contact inputs, then puts the zone back by its bus "a:b:c". A
        ''' b of 1 means the SLU; any other b means the ECU whose Oid has b as its second field; c
        ''' is the slot key, and the Remove/Add pair makes the zone replace whatever the slot held.
        ''' For example, bus "2:3:4" lands in slot 4 of the ECU whose Oid has 3 as its second field.
        ''' Afterwards the plant's MIUs go through UpdateMiuList.
        ''' </summary>
        Public Sub UpdateZones(Zones As List(Of ZacModule.ZacZone), ByRef plantCFG As plant.tPLANT, Optional importedPlant As plant.tPLANT = Nothing, Optional IsBPP As Boolean = False)
            Dim newzoneMiu As List(Of MiuModule.MiuBus)

            Try

                For Each zone In Zones
                    'Update destinations of zones gpi 
                    zone.ContactInput1 = UpdateGpiDestination(zone.ContactInput1, importedPlant, IsBPP, plantCFG)
                    zone.ContactInput2 = UpdateGpiDestination(zone.ContactInput2, importedPlant, IsBPP, plantCFG)

                    If zone.ContactInput1.exPack.destination IsNot Nothing AndAlso zone.ContactInput1.exPack.destination.StartsWith("GL") Then
                        zone.ContactInput1.init_gpi(header.PackType.SOUND_PACKET, False)
                    End If

                    If zone.ContactInput2.exPack.destination IsNot Nothing AndAlso zone.ContactInput2.exPack.destination.StartsWith("GL") Then
                        zone.ContactInput2.init_gpi(header.PackType.SOUND_PACKET, False)
                    End If

                    ' A bus with fewer than three fields, or with a non-numeric field, makes this
                    ' throw; the catch below shows the error and stops processing the remaining
                    ' zones.
                    Dim slotIndex As Integer = CInt(zone.bus.Split(":")(2))
                    Dim tmpID As Integer = CInt(zone.bus.Split(":")(1))
                    ' Se è in SLU
                    If tmpID = 1 Then
                        plantCFG.get_slu().slot.Remove(slotIndex)
                        plantCFG.get_slu().slot.Add(slotIndex, zone)

                    Else

                        Dim vecchiaEcu = plantCFG.get_lista_ecu().Where(Function(x) CDbl(x.Oid.Split(":")(1)) = tmpID).FirstOrDefault
                        Dim nuovaEcu = plantCFG.get_lista_ecu().Where(Function(x) CDbl(x.Oid.Split(":")(1)) = tmpID).FirstOrDefault

                        vecchiaEcu.slot.Remove(slotIndex)
                        nuovaEcu.slot.Add(slotIndex, zone)

                    End If
                Next


                newzoneMiu = plantCFG.get_miu()
                UpdateMiuList(newzoneMiu, plantCFG, importedPlant, IsBPP)
                Dim sdsdd = plantCFG.get_miu()

            Catch ex As Exception
                ' Handle any other exceptions that may occur
                LoggerHelper.LogError("An error occurred while importing the plant: " & ex.Message)
                FlyoutMessageHelper.Show("Error", "An error occurred while importing the plant: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.OK)

            End Try
        End Sub

        ''' <summary>
        ''' Remaps one contact input with the same rules as UpdatekeyDestination, except that there
        ''' is no "F" branch and the first field is replaced by plantCFG.Id. For example, "3:1:2"
        ''' with importedPlant.Id 3 and plantCFG.Id 6 becomes "6:1:2". A destination that begins
        ''' with "GL" once the branches are done is reset at the end, so such targets are not kept.
        ''' </summary>
        Public Function UpdateGpiDestination(gpi As Types.gpiconf, importedPlant As plant.tPLANT, IsBPP As Boolean, plantCFG As plant.tPLANT) As Types.gpiconf
            Dim destinationToAssign As String = Nothing
            Try
                If gpi.exPack.destination IsNot Nothing AndAlso gpi.exPack.destination.StartsWith("G") Then

                    destinationToAssign = Groups.get_imported_groups().Where(Function(g) g.OldFakeBus IsNot Nothing AndAlso g.OldFakeBus = gpi.exPack.destination).Select(Function(g) g.fakebus).FirstOrDefault()
                    If String.IsNullOrEmpty(destinationToAssign) Then
                        destinationToAssign = Groups.get_imported_groups().Where(Function(g) g.fakebus = gpi.exPack.destination).Select(Function(g) g.fakebus).FirstOrDefault()
                    End If

                    If Not String.IsNullOrEmpty(destinationToAssign) Then
                        gpi.exPack.destination = destinationToAssign
                    Else
                        gpi.init_gpi(header.PackType.SOUND_PACKET, False)

                    End If

                Else
                    If Not String.IsNullOrEmpty(gpi.exPack.destination) Then

                        Dim parts = gpi.exPack.destination.Split(":"c)
                        If parts.Length > 0 AndAlso (importedPlant.GetName IsNot Nothing OrElse IsBPP) Then

                            If CDbl(parts(0)) = importedPlant.Id OrElse IsBPP Then
                                ' Assigning the Integer Id into the String array converts it to
                                ' its decimal text.
                                parts(0) = plantCFG.Id
                                gpi.exPack.destination = String.Join(":", parts)
                            Else
                                gpi.init_gpi(header.PackType.SOUND_PACKET, False)
                            End If
                        End If

                    Else

                        gpi.init_gpi(header.PackType.SOUND_PACKET, False)

                    End If
                End If

                If gpi.exPack.destination IsNot Nothing AndAlso gpi.exPack.destination.StartsWith("GL") Then
                    gpi.init_gpi(header.PackType.SOUND_PACKET, False)
                End If

                Return gpi
            Catch ex As Exception
                LoggerHelper.LogError("An error occurred while importing the plant: " & ex.Message)
                FlyoutMessageHelper.Show("Error", "An error occurred while importing the plant: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.OK)
                Return gpi
            End Try
        End Function

        ''' <summary>
        ''' Each MIU's eight contact inputs are read by reflection from public fields named gpi_1 to
        ''' gpi_8 and written back with Set_GPI using the same 1-based number. A missing field makes
        ''' GetField return Nothing, and the call then throws into the catch below. The remapping
        ''' rules match UpdateGpiDestination. The MIU is then placed back in its SLU or ECU slot by
        ''' its bus, as UpdateZones does for zones.
        ''' </summary>
        Public Sub UpdateMiuList(MiuList As List(Of MiuModule.MiuBus), plantCFG As plant.tPLANT, importedPlant As plant.tPLANT, IsBPP As Boolean)
            Try
                For Each miu In MiuList
                    For i As Integer = 1 To 8

                        Dim gpi As Types.gpiconf = miu.GetType().GetField("gpi_" & i).GetValue(miu)
                        ' Controllo e gestione delle destinazioni

                        If gpi.exPack.destination IsNot Nothing AndAlso gpi.exPack.destination.StartsWith("G") Then
                            Dim destinationToAssign As String = Nothing
                            destinationToAssign = Groups.get_imported_groups().Where(Function(g) g.OldFakeBus IsNot Nothing AndAlso g.OldFakeBus = gpi.exPack.destination).Select(Function(g) g.fakebus).FirstOrDefault()
                            If String.IsNullOrEmpty(destinationToAssign) Then
                                destinationToAssign = Groups.get_imported_groups().Where(Function(g) g.fakebus = gpi.exPack.destination).Select(Function(g) g.fakebus).FirstOrDefault()
                            End If

                            If Not String.IsNullOrEmpty(destinationToAssign) Then
                                Console.WriteLine("Found destination: " & destinationToAssign)
                                gpi.exPack.destination = destinationToAssign
                            Else
                                gpi.init_gpi(header.PackType.SOUND_PACKET, False)

                            End If

                        Else
                            If Not String.IsNullOrEmpty(gpi.exPack.destination) Then
                                Dim parts = gpi.exPack.destination.Split(":"c)
                                If parts.Length > 0 AndAlso (importedPlant.GetName IsNot Nothing OrElse IsBPP) Then

                                    If CDbl(parts(0)) = importedPlant.Id OrElse IsBPP Then
                                        parts(0) = plantCFG.Id
                                        gpi.exPack.destination = String.Join(":", parts)
                                    Else
                                        gpi.init_gpi(header.PackType.SOUND_PACKET, False)
                                    End If
                                End If

                            Else

                                gpi.init_gpi(header.PackType.SOUND_PACKET, False)

                            End If
                        End If

                        If gpi.exPack.destination IsNot Nothing AndAlso gpi.exPack.destination.StartsWith("GL") Then
                            gpi.init_gpi(header.PackType.SOUND_PACKET, False)
                        End If

                        miu.Set_GPI(i, gpi)
                    Next

                    Dim plantGpi = plantCFG.get_miu
                    Dim gpi0 = miu.Get_GPI(0)
                    Dim gpi1 = miu.Get_GPI(1)
                    Dim gpi2 = miu.Get_GPI(2)
                    Dim gpi3 = miu.Get_GPI(3)
                    Dim gpi4 = miu.Get_GPI(4)
                    Dim gpi5 = miu.Get_GPI(5)
                    Dim gpi6 = miu.Get_GPI(6)
                    Dim gpi7 = miu.Get_GPI(7)

                    ' Parsed like a zone bus, so "2:1:5" puts the MIU in slot 5 of the SLU.
                    Dim slotIndex As Integer = CInt(miu.bus.Split(":")(2))
                    Dim tmpID As Integer = CInt(miu.bus.Split(":")(1))
                    ' Se presente in SLU
                    If tmpID = 1 Then
                        plantCFG.get_slu().slot.Remove(slotIndex)
                        plantCFG.get_slu().slot.Add(slotIndex, miu)

                    Else

                        Dim vecchiaEcu = plantCFG.get_lista_ecu().Where(Function(x) CDbl(x.Oid.Split(":")(1)) = tmpID).FirstOrDefault
                        Dim nuovaEcu = plantCFG.get_lista_ecu().Where(Function(x) CDbl(x.Oid.Split(":")(1)) = tmpID).FirstOrDefault

                        vecchiaEcu.slot.Remove(slotIndex)
                        nuovaEcu.slot.Add(slotIndex, miu)

                    End If

                Next
            Catch ex As Exception
                LoggerHelper.LogError("An error occurred while importing the plant: " & ex.Message)
                FlyoutMessageHelper.Show("Error", "An error occurred while importing the plant: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.OK)
            End Try
        End Sub

        Public Function get_zac_Settings() As ZacModule.ZacSettings
            Return ZAC_SETTINGS
        End Function

        Public Sub set_zac_settings(_set As ZacModule.ZacSettings)
            ZAC_SETTINGS = _set
        End Sub

        ''' <summary>
        ''' _id is a position in the Ecus list, not an ECU Id or a bus number.
        ''' </summary>
        Function get_ecu(_id As Integer) As EcuModule.Ecu
            Return Ecus(_id)
        End Function

        Function GetDefaultPwd2() As String
            Return DefaultPwd2
        End Function

        Function GetDefaultPwd3() As String
            Return DefaultPwd3
        End Function

        Sub SetDefaultPwd2(p2 As String)
            DefaultPwd2 = p2
        End Sub
        Sub SetDefaultPwd3(p3 As String)
            DefaultPwd3 = p3
        End Sub

        ' Funzione ricorsiva per copiare directory e sottodirectory
        ' Funzione ricorsiva per copiare directory e sottodirectory con retry
        Private Sub CopyDir(sourceDir As String, destDir As String)
            If Not Directory.Exists(destDir) Then
                Directory.CreateDirectory(destDir)
            End If

            ' Copia tutti i file nella directory corrente con retry
            For Each filePath As String In Directory.GetFiles(sourceDir)
                Dim fileName As String = Path.GetFileName(filePath)
                Dim destFilePath As String = Path.Combine(destDir, fileName)

                Dim maxRetries = 5
                Dim success = False
                For i = 0 To maxRetries - 1
                    Try
                        File.Copy(filePath, destFilePath, True)
                        success = True
                        Exit For
                    Catch ex As IOException
                        Console.WriteLine("Error moving file: " & ex.Message)
                        Threading.Thread.Sleep(500) ' Wait for 0.5 seconds before retrying
                    End Try
                Next

                If Not success Then
                    Console.WriteLine("Failed to move file: " & filePath)
                    ' The program's own log, held open by the logger, is the one file left behind.
                    If Not String.Equals(Path.GetFileName(sourceDir), "LogFiles", StringComparison.OrdinalIgnoreCase) Then Throw New IOException("Failed to copy file: " & filePath)
                End If
            Next

            ' Chiama ricorsivamente la funzione per ogni sottodirectory
            For Each subDir As String In Directory.GetDirectories(sourceDir)
                Dim destSubDir As String = Path.Combine(destDir, Path.GetFileName(subDir))
                CopyDir(subDir, destSubDir)
            Next
        End Sub


        ''' <summary>
        ''' Loads a project document whose root element is named by typeSecure. Returns replaceName,
        ''' which is True only when the project was copied under the default store path or the
        ''' new-path message was confirmed. A load that succeeds without either also returns False,
        ''' so LastLoadFailed is what tells the two apart. Folders this call creates are deleted
        ''' again when loading fails.
        ''' </summary>
        Function loadProject(xmlDOC As XmlDocument, typeSecure As String, filename As String, Optional tmpFilePath As String = Nothing) As Boolean
            Dim replaceName As Boolean = False

            Dim dirCreated = False

            LastLoadFailed = False ' Reset error tracking at start

            Try
                Dim root As XmlElement = xmlDOC(typeSecure)

                Dim archNode As XmlNode = root("Architecture")
                Dim grpNode As XmlNode = root("Groups")
                Dim infoNode As XmlNode = root("Informations")
                Dim dabNode As XmlNode = root("DAB")

                '' init system before load xml informations
                init_system()

                INFO.load_xml(infoNode)

                ' The presence of an EN54 node under Informations turns strictEN54 off, whatever
                ' the node contains. If strictEN54 is still True later, PRIORITY_DEFAULT is set to
                ' 10.
                If infoNode.SelectSingleNode("EN54") IsNot Nothing Then
                    INFO.strictEN54 = False
                End If

                '' LOAD PROJECT
                If typeSecure = "BPAUDIOPROJ" Then

                    Funzioni.ProjMan.set_project_info(INFO)

                    ' Create project in projects folder

                    Dim tmpPath As String = Path.Combine(SettingsManager.getDEFAULT_STORE_PATH, INFO.projname)

                    If Directory.Exists(tmpPath) Then

                        ' Answering Yes deletes the existing folder and everything in it, unless
                        ' the file being opened lies inside that folder. Otherwise the existing
                        ' folder is kept, and when it is found again the project name gets an
                        ' underscore plus the current time in "dd-MM-yy HH-mm" form, so a new
                        ' folder name is used.
                        Dim preview As Integer = FlyoutMessageHelper.Show(Localize("Do you want override the following plant:"), $"{tmpPath}", FlyoutMessageHelper.FlyoutMessageType.YesAndNot)

                        ' A file opened from inside that folder is not overwritten by deleting it.
                        If preview = DialogResult.Yes AndAlso Not Path.GetFullPath(filename).StartsWith(Path.GetFullPath(tmpPath) & Path.DirectorySeparatorChar, StringComparison.OrdinalIgnoreCase) Then 'Rimozione Viene chiesta sovrascrizione dopo che è stato fatto tutto, posso fare un merge dei file, e metterlo in default path
                            Directory.Delete(tmpPath, True)
                        Else        'Aggiunge per cartella già esistente un suffisso con data e ora in project path cartella di progetto originale perdendo tutte le modifiche

                            If Directory.Exists(SettingsManager.getDEFAULT_STORE_PATH) Then
                                If Directory.Exists(SettingsManager.getDEFAULT_STORE_PATH & "\" & INFO.projname) Then

                                    Dim tmpPath2 As String = SettingsManager.getDEFAULT_STORE_PATH
                                    Dim DateTimeString As String = DateTime.Now.ToString("dd-MM-yy HH-mm", System.Globalization.CultureInfo.CurrentCulture)
                                    ' INFO.projname is changed here, so the renamed project and
                                    ' its folder carry the suffix from this point on.
                                    INFO.projname = INFO.projname & "_" & DateTimeString

                                    tmpPath = Path.Combine(tmpPath2, INFO.projname)


                                    My.Settings.DEFAULT_STORE_PATH = SettingsManager.getDEFAULT_STORE_PATH()

                                    Dim tempinfo As ProjectInfoModule.tINFO
                                    header.UpdatePaths(tmpPath)
                                    tempinfo = ProjMan.myAudio.INFO
                                    ProjMan.update_project(tempinfo)

                                Else
                                    'presume stesso progetto
                                    Dim tmpPath3 As String = (SettingsManager.getDEFAULT_STORE_PATH() & tmpPath = Path.Combine(tmpPath3, INFO.projname))

                                    My.Settings.DEFAULT_STORE_PATH = SettingsManager.getDEFAULT_STORE_PATH()

                                    Dim tempinfo As ProjectInfoModule.tINFO
                                    header.UpdatePaths(tmpPath)
                                    tempinfo = ProjMan.myAudio.INFO
                                    ProjMan.update_project(tempinfo)
                                    '' Resta aperto
                                End If
                            Else

                                Directory.CreateDirectory(SettingsManager.getDEFAULT_STORE_PATH)
                                tmpPath = Path.Combine(SettingsManager.getDEFAULT_STORE_PATH, INFO.projname)

                                My.Settings.DEFAULT_STORE_PATH = SettingsManager.getDEFAULT_STORE_PATH()

                                Dim tempinfo As ProjectInfoModule.tINFO
                                header.UpdatePaths(tmpPath)
                                tempinfo = ProjMan.myAudio.INFO
                                ProjMan.update_project(tempinfo)

                            End If
                        End If
                    End If

                    ' Only a DirectoryInfo is created here; dirCreated marks projectDIR for
                    ' deletion if the import below fails.
                    projectDIR = New DirectoryInfo(tmpPath)
                    dirCreated = True ' Set flag to indicate directory was created

                    Funzioni.ProjMan.setup_project(INFO, typeSecure) 'ok


                    ' The plant is opened rather than merged (isImport False), with IsOpen and
                    ' IsBPP True, so destinations whose first field is a plant Id are renumbered
                    ' to the new plant's Id.
                    If Not Import_Project(filename, tmpPath, False, True, Nothing, True) Then
                        ' Clean up any partially created files
                        If dirCreated AndAlso projectDIR IsNot Nothing AndAlso projectDIR.Exists Then
                            Try
                                projectDIR.Delete(True)
                            Catch ex As Exception
                                LoggerHelper.LogError("Error cleaning up incomplete project folder: " & ex.Message)
                            End Try
                        End If
                        LastLoadFailed = True
                        Return False
                    End If


                    ' replaceName becomes True only if the message is closed with OK.
                    If FlyoutMessageHelper.Show(Localize("Information"), Localize("The new default path about this project is:") & Environment.NewLine & $"{tmpPath}", FlyoutMessageHelper.FlyoutMessageType.OK) = DialogResult.OK Then
                        replaceName = True
                    End If

                    ' Copies the SLU audio repository files into the audio folder of the plant
                    ' whose Id is the last one in PLANT.
                    repoMessage(tmpPath, True, PLANT.Last.Id)

                Else
                    '' let's open raw project
                    '' LOAD OPEN PROJECT WITH SETTINGS
                    Dim myPath As String = Path.GetDirectoryName(filename)
                    Dim arch = archNode("PLANT")

                    ' Verify that all required files for each plant exist
                    Dim allFilesExist As Boolean = True
                    For Each rackNode As XmlNode In arch.ChildNodes
                        Dim plantId As Integer
                        ' The text after "PLANT_" must parse as an Integer, so "PLANT_3" gives 3.
                        ' Other node names are skipped here and logged in the loading loop below.
                        If Integer.TryParse(rackNode.Name.Replace("PLANT_", ""), plantId) Then
                            Dim plantNameNode As XmlNode = rackNode.Item("PLANT_NAME")
                            If plantNameNode IsNot Nothing Then
                                Dim PlantName As String = plantNameNode.InnerText
                                Dim requiredFilePath = Path.Combine(myPath, PlantName, PlantName & ".bpp")

                                If Not File.Exists(requiredFilePath) Then
                                    allFilesExist = False
                                End If
                            End If
                        End If
                    Next

                    If Not allFilesExist Then
                        ' Set the flag to indicate a load failure
                        LastLoadFailed = True

                        FlyoutMessageHelper.Show("Error", Localize("This project is incomplete or corrupted - required files are missing"), FlyoutMessageHelper.FlyoutMessageType.OK)
                        Return False
                    End If


                    ' When the file is not already under the default store path in a folder named
                    ' projname, the whole source folder is copied there. The project file is then
                    ' copied in as projname.blp if no such file exists yet.
                    If filename.StartsWith(Path.Combine(SettingsManager.getDEFAULT_STORE_PATH(), INFO.projname)) = False Then


                        Dim temp = SettingsManager.getDEFAULT_STORE_PATH()

                        ' Adds a trailing backslash so that the folder name joins correctly, e.g.
                        ' "D:\Store" becomes "D:\Store\Proj\".
                        If (temp.EndsWith("\") = False) Then

                            temp = temp + "\"
                        End If


                        projectDIR = New DirectoryInfo(temp & INFO.projname & "\")

                        projectDIR.Create() 'ok -- Copiare i rack in questo projectDIR

                        If Directory.Exists(myPath) Then
                            CopyDir(myPath, projectDIR.FullName)
                        End If

                        Dim projectFileName = projectDIR.ToString & "\" & INFO.projname & ".blp"

                        projectFILE = New FileInfo(projectDIR.ToString & "\" & INFO.projname & ".blp")

                        If Not File.Exists(projectFileName) Then
                            File.Copy(filename, projectFileName)
                        End If

                        replaceName = True
                        dirCreated = True ' Set flag to indicate directory was created

                    End If

                    ' Every plant node is attempted even after one fails. Any failure then removes
                    ' the folder made above, if one was made, and returns False.
                    Dim allPlantsLoaded As Boolean = True
                    For Each rackNode As XmlNode In arch.ChildNodes
                        Dim plantId As Integer
                        Dim plantNodeName As String = rackNode.Name

                        If Integer.TryParse(plantNodeName.Replace("PLANT_", ""), plantId) Then
                            Dim loadResult As Boolean
                            ' A given tmpFilePath replaces the store folder as the place where
                            ' LoadRack looks for plant folders, unless the store path is on a
                            ' removable drive.
                            If tmpFilePath Is Nothing Then
                                loadResult = LoadRack(rackNode, plantId)
                            Else
                                loadResult = LoadRack(rackNode, plantId, tmpFilePath)
                            End If
                            If Not loadResult Then
                                allPlantsLoaded = False
                            End If
                        Else
                            LoggerHelper.LogError("Invalid plant node name: " & plantNodeName)
                        End If
                    Next


                    If Not allPlantsLoaded Then
                        ' Clean up any partially created files
                        If dirCreated AndAlso projectDIR IsNot Nothing AndAlso projectDIR.Exists Then
                            Try
                                projectDIR.Delete(True)
                            Catch ex As Exception
                                LoggerHelper.LogError("Error cleaning up incomplete project folder: " & ex.Message)
                            End Try
                        End If
                        ' Set the flag to indicate a load failure
                        LastLoadFailed = True

                        FlyoutMessageHelper.Show("Error", Localize("This project is incomplete or corrupted - required files are missing"), FlyoutMessageHelper.FlyoutMessageType.OK)

                        Return False
                    End If
                    ' Groups are loaded after all the plants, from the project file's Groups node.
                    Groups.load_xml(grpNode)

                End If
                If INFO.strictEN54 = True Then
                    PRIORITY_DEFAULT = 10
                End If

                ' The conversions run only when the file name's last three characters are exactly
                ' "bpp", so ".BPP" does not match. Paths containing "SafeSoundsManager" only drop
                ' unused address book entries. Other paths first rebuild the groups from zone
                ' buses and then drop entries, in that order because ConvertImportedDAB reads
                ' resultGroups.
                If filename.Contains("SafeSoundsManager") = False Then
                    If filename.Substring(filename.Length - 3) = "bpp" Then
                        ConvertImportedGroups()
                        ConvertImportedDAB()
                    End If
                Else
                    If filename.Substring(filename.Length - 3) = "bpp" Then
                        ConvertDABs()
                    End If
                End If

            Catch ex As Exception
                ' Set the flag to indicate any load failure
                LastLoadFailed = True

                ' Catch exceptions related to XML parsing or file operations
                LoggerHelper.LogError("Error loading project: " & ex.Message)

                ' Clean up any partially created files
                If dirCreated AndAlso projectDIR IsNot Nothing AndAlso projectDIR.Exists Then
                    Try
                        projectDIR.Delete(True)
                    Catch cleanupEx As Exception
                        LoggerHelper.LogError("Error cleaning up incomplete project folder: " & cleanupEx.Message)
                    End Try
                End If

                FlyoutMessageHelper.Show("Error", "An error occurred while loading the project: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.OK)

                Return False
            End Try

            Return replaceName
        End Function

        ''' <summary>
        ''' With isSecureAudio, the plant's audio folder is created if needed, and each file of
        ''' repoSLUInfo (not its subfolders) is copied into it, overwriting. The target swaps the
        ''' repository folder prefix for the plant folder, so "C:\R\a.wav" becomes "D:\P\a.wav".
        ''' Path.Combine returns that rooted second argument unchanged.
        ''' </summary>
        Sub repoMessage(ByRef defaultPath As String, isSecureAudio As Boolean, id As Integer)

            Dim rep As DirectoryInfo

            rep = repoSLUInfo

            If isSecureAudio Then

                Dim plantPath = FindPlantByPlantId(id)?.AudioPath

                If Not Directory.Exists(plantPath) Then Directory.CreateDirectory(plantPath)

                If rep IsNot Nothing Then
                    If Directory.Exists(rep.FullName) Then
                        For Each filePath As String In Directory.GetFiles(rep.FullName)
                            Dim newFilePath As String = Path.Combine(plantPath, filePath.Replace(rep.FullName, plantPath))

                            File.Copy(filePath, newFilePath, True)
                        Next


                    End If
                End If
            End If

        End Sub

        ''' <summary>
        ''' Drops address book entries that point at nothing left. An entry is kept when its
        ''' destination contains a zone Oid of the last plant in the manager's list, or the text
        ''' "fakebus - name" of a group rebuilt by ConvertImportedGroups. Contains is a substring
        ''' test, so Oid "1:1:2" also matches a destination holding "1:1:21". Entries are removed
        ''' after the scan, so get_all's enumeration is not changed while it runs.
        ''' </summary>
        Public Sub ConvertImportedDAB()
            Dim importedDabs As New Collection
            For Each dab In Dabs.get_all()
                Dim found As Boolean = False
                Dim currentPlant = Funzioni.ProjMan.get_plant_list().Last

                For Each Zac In currentPlant.get_all_zacs()
                    If dab.get_dest.Contains(Zac.Oid) Then
                        found = True
                        Exit For
                    End If
                Next

                If Not found Then
                    For Each currentGroup In resultGroups
                        If dab.get_dest.Contains(currentGroup.fakebus.ToString & " - " & currentGroup.name) Then
                            found = True
                            Exit For
                        End If
                    Next
                End If


                If Not found Then
                    ' L'entry non è usata, aggiungila a rimuovere
                    importedDabs.Add(dab)
                End If
            Next

            ' Rimuovi le entry DAB non utilizzabili dall'elenco principale
            For Each dab In importedDabs
                Dim oldDabId = dab
                Dabs.remove_entry(oldDabId)

            Next

        End Sub

        ''' <summary>
        ''' Prunes entries the same way as ConvertImportedDAB, except that the groups come from the
        ''' current user groups and are matched by fakebus alone. For example, a destination "G:1:3
        ''' - Hall" is kept by group "G:1:3".
        ''' </summary>
        Public Sub ConvertDABs()
            Dim importedGroups As GroupUtilities.Group() = Groups.get_user_groups()
            Dim importedDabs As New Collection

            For Each dab In Dabs.get_all()
                Dim found As Boolean = False
                Dim currentPlant = Funzioni.ProjMan.get_plant_list().Last

                For Each Zac In currentPlant.get_all_zacs()
                    If dab.get_dest.Contains(Zac.Oid) Then
                        found = True
                        Exit For
                    End If
                Next

                If Not found Then
                    For Each currentGroup In importedGroups
                        If dab.get_dest.Contains(currentGroup.fakebus) Then
                            found = True
                            Exit For
                        End If
                    Next
                End If

                If Not found Then
                    importedDabs.Add(dab)
                End If

            Next

            ' Rimuovi le dab non usate
            For Each dab In importedDabs
                Dim oldDabId = dab
                Dabs.remove_entry(oldDabId)
            Next
        End Sub

        ''' <summary>
        ''' Rewrites the user and all-key groups for the last plant in the manager's list. A member
        ''' equal to a zone's bus is replaced by that zone's Oid, and members matching no bus are
        ''' dropped. A group with at least one match is deleted and added again in its new form; a
        ''' group with none is left as it was. For example, member "1:1:4" and a zone with bus
        ''' "1:1:4" and Oid "2:1:4" give member "2:1:4".
        ''' </summary>
        Public Sub ConvertImportedGroups()
            Dim AllGroups As List(Of GroupUtilities.Group) = New List(Of GroupUtilities.Group)
            Dim importedGroups As GroupUtilities.Group() = Groups.get_user_groups()

            For Each currentGroup In importedGroups
                Dim newGroup As GroupUtilities.Group = Nothing
                newGroup.init_group(currentGroup.fakebus)
                newGroup.name = currentGroup.name
                newGroup.desc = currentGroup.desc

                For Each wave In currentGroup.get_members()
                    For Each zac As ZacModule.ZacZone In Funzioni.ProjMan.get_plant_list().Last.get_all_zacs()
                        If wave = zac.bus Then
                            newGroup.add_member(zac.Oid)
                        End If
                    Next
                Next

                If newGroup.get_members() IsNot Nothing AndAlso newGroup.get_members().Count <> 0 Then
                    Groups.del_user_group(newGroup.fakebus)
                    Groups.add_user_group(newGroup)
                    AllGroups.Add(newGroup)

                End If
            Next

            For Each currentGroup In Groups.get_allkey_groups()
                Dim newGroup As GroupUtilities.Group = Nothing
                newGroup.init_group(currentGroup.fakebus)
                newGroup.name = currentGroup.name
                newGroup.desc = currentGroup.desc

                For Each wave In currentGroup.get_members()
                    For Each zac As ZacModule.ZacZone In Funzioni.ProjMan.get_plant_list().Last.get_all_zacs()
                        If wave = zac.bus Then
                            newGroup.add_member(zac.Oid)
                        End If
                    Next
                Next

                If newGroup.get_members() IsNot Nothing AndAlso newGroup.get_members().Count <> 0 Then
                    Groups.del_allkey_group(newGroup.fakebus)
                    Groups.add_allkey_group(newGroup)
                    AllGroups.Add(newGroup)

                End If
            Next

            resultGroups = AllGroups
        End Sub

        ''' <summary>
        ''' Loads the plant described by one PLANT_n node of a project file and adds it to PLANT.
        ''' Returns False when the file cannot be found or picked, or on any exception, after
        ''' showing the error.
        ''' </summary>
        Function LoadRack(myopPlantN As XmlNode, id As Integer, Optional tmpFilePath As String = Nothing) As Boolean

            Dim myPlant As plant.tPLANT = New plant.tPLANT("op1", "op2", id, False, Nothing)

            Try

                Dim drive As New IO.DriveInfo(Path.GetPathRoot(SettingsManager.getDEFAULT_STORE_PATH))

                myPlant.load_xml(myopPlantN)

                Dim FullName As String
                ' On a removable store drive, the plant file is looked for at
                ' Store\Project\Name\Name.bpp. Otherwise it is looked for at
                ' tmpFilePath\Name\Name.bpp when given, else at Store\<projectDIR's
                ' name>\Name\Name.bpp, which needs projectDIR to be set.
                If drive.DriveType = IO.DriveType.Removable Then
                    FullName = Path.Combine(SettingsManager.getDEFAULT_STORE_PATH,
                                        "Project", myPlant.GetName,
                                        myPlant.GetName & ".bpp")
                Else
                    If tmpFilePath IsNot Nothing Then
                        FullName = Path.Combine(tmpFilePath, myPlant.GetName, myPlant.GetName & ".bpp")
                    Else
                        Dim str As String = Path.GetFileName(projectDIR.Name)
                        FullName = Path.Combine(SettingsManager.getDEFAULT_STORE_PATH(), str, myPlant.GetName, myPlant.GetName & ".bpp")
                    End If
                End If

                myPlant.FullName = FullName

                ' If the file is missing, the user may pick it. Its name must equal Name.bpp,
                ' ignoring case. Its folder is then copied to projectDIR's path, with
                ' "LoopProjects" replaced by "Projects", plus the file's base name, and that path
                ' becomes the plant path.
                If Not File.Exists(myPlant.FullName) Then

                    FlyoutMessageHelper.Show("Load error", Localize("Project File not Found:") & vbNewLine & myPlant.FullName, FlyoutMessageHelper.FlyoutMessageType.OK)

                    Dim openProjectDialog = New OpenFileDialog With {
                        .DefaultExt = ".bpp",
                        .Filter = "BluePrintProject|*.bpp",
                        .CheckPathExists = True,
                        .InitialDirectory = SettingsManager.getDEFAULT_STORE_PATH
                    }
                    If openProjectDialog.ShowDialog() = DialogResult.OK Then

                        If String.Compare(openProjectDialog.SafeFileName, myPlant.GetName & ".bpp", True) <> 0 Then
                            FlyoutMessageHelper.Show(Localize("Project File name error: ") & myPlant.GetName & ".bpp expected", CStr(0), FlyoutMessageHelper.FlyoutMessageType.OK)
                            Return False
                        End If

                        Dim DirName As String = Path.GetFileName(openProjectDialog.FileName).Split(".")(0)
                        Dim plantPath As String
                        plantPath = projectDIR.FullName.Replace("LoopProjects", "Projects") & "\" & DirName

                        Directory.CreateDirectory(plantPath)
                        SdCardHelper.CopyDir(New DirectoryInfo(Path.GetDirectoryName(openProjectDialog.FileName)), New DirectoryInfo(plantPath), New List(Of String))

                        myPlant.SetPathName(plantPath)

                    Else
                        Return False
                    End If
                Else
                    Dim tmpDirPath As String = Path.Combine(Path.GetDirectoryName(myPlant.FullName))
                    myPlant.SetPathName(tmpDirPath)
                End If

                Dim xmlPLANT_DOC As XmlDocument

                ' Load order matters. Passwords and Info come first, then the SD repositories,
                ' whose audio repository populateZacMessagges later searches by file name in
                ' Ev6zLoad and Ev8zLoad. The address book is loaded with isOpen True, and
                ' keyboards come after zones.
                xmlPLANT_DOC = open_raw_project_best(myPlant.FullName)

                loadPassword(xmlPLANT_DOC, myPlant)

                sdLoad(xmlPLANT_DOC, myPlant, False)

                myPlant.fillPE(myPlant.FullName)
                myPlant.fillADDR(myPlant.FullName)
                myPlant.fillSRC(myPlant.FullName)
                myPlant.fillSLU(myPlant.FullName)


                addressBookLoad(xmlPLANT_DOC, myPlant, True, Nothing, Nothing, False)

                myPlant.fillDAB(myPlant.FullName) 'prima serve fill_slot_cardboard che gestisce le etichette a ElencoBox_MouseClick

                ZoneLoad(xmlPLANT_DOC, myPlant)

                keyboardLoad(xmlPLANT_DOC, myPlant)

                Ev6zLoad(xmlPLANT_DOC, myPlant)

                Ev8zLoad(xmlPLANT_DOC, myPlant)

                sluLoopIdLoad(xmlPLANT_DOC, myPlant)

                add_plant(myPlant)

                Return True
            Catch ex As Exception
                LoggerHelper.LogError("Error loading plant: " & ex.Message)
                FlyoutMessageHelper.Show("Error", "An error occurred while loading the project: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.OK)
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Saves each plant to its own file through saveRack. loopName is the project file path,
        ''' used to decide where the plant folders belong.
        ''' </summary>
        Friend Sub SaveRacks(loopName As String)
            For i As Integer = 0 To PLANT.Count - 1
                saveRack(PLANT(i), loopName)
            Next
        End Sub

        ''' <summary>
        ''' Builds the plant document in memory with an ASCII XmlTextWriter, encrypts the text with
        ''' the key string open_raw_project_best uses, and writes it to plant.FullName. A missing
        ''' plant folder is created. An existing one is repointed under the project file's folder
        ''' when it lies outside that folder, or when it lies outside the store path while the
        ''' project file is inside it. Errors are only shown, so callers cannot tell that a save
        ''' failed.
        ''' </summary>
        Sub saveRack(ByRef plant As plant.tPLANT, loopFullName As String)
            Try
                Dim MS As New MemoryStream
                Dim writer As New XmlTextWriter(MS, ASCII)

                writer.WriteStartDocument(True)
                writer.Formatting = Formatting.Indented
                writer.Indentation = 2

                writer.WriteStartElement("BPAUDIOPROJ")
                writeXmlRack(plant, writer)
                writer.WriteEndElement()

                writer.WriteEndDocument()
                writer.Close()
                Dim asciiString = ASCII.GetString(MS.ToArray())

                ' Percorso in cui controllare
                Dim percorso As String = plant.GetPathName & "\\"
                Dim tmpPath As String = IO.Path.GetDirectoryName(loopFullName)

                ' Verifica se il percorso esiste
                If Not Directory.Exists(percorso) Then

                    Directory.CreateDirectory(percorso)

                ElseIf (percorso.StartsWith(SettingsManager.getDEFAULT_STORE_PATH()) = False And tmpPath.StartsWith(SettingsManager.getDEFAULT_STORE_PATH())) Or (percorso.StartsWith(tmpPath) = False) Then

                    'Sposta dove voleva origianlmente

                    ' se cambia il percorso ( se si apre un progetto inizialmente nel project path cart da apirre in projects  torna pathname originale)

                    IO.Path.GetDirectoryName(tmpPath)

                    ' For example, loopFullName "D:\Store\Proj\Proj.blp" gives tmpPath
                    ' "D:\Store\Proj", and a plant named P1 gets the path "D:\Store\Proj\P1".
                    ' UpdatePlant stores the changed copy in the manager's list.
                    plant.SetPathName(tmpPath & "\" & plant.GetName)
                    ProjMan.UpdatePlant(plant)
                End If

                File.WriteAllBytes(plant.FullName, DesCipher.Cripta("20-10-17-08-19-83-20-10", asciiString))

            Catch ex As UnauthorizedAccessException
                ' Handle permission issues
                FlyoutMessageHelper.Show("Error", Localize("You do not have permission to save the file. Please check the directory permissions.") & vbNewLine & ex.Message, FlyoutMessageHelper.FlyoutMessageType.OK)
            Catch ex As DirectoryNotFoundException
                ' Handle directory not found issues
                FlyoutMessageHelper.Show("Error", Localize("The specified directory could not be found: ") & vbNewLine & ex.Message, FlyoutMessageHelper.FlyoutMessageType.OK)
            Catch ex As FileNotFoundException
                ' Handle file not found issues
                FlyoutMessageHelper.Show("Error", Localize("The specified file could not be found: ") & vbNewLine & ex.Message, FlyoutMessageHelper.FlyoutMessageType.OK)
            Catch ex As IOException
                ' Handle other I/O related issues
                FlyoutMessageHelper.Show("Error", "An I/O error occurred: " & vbNewLine & ex.Message, FlyoutMessageHelper.FlyoutMessageType.OK)
            Catch ex As Exception
                ' Handle any other exceptions that may occur
                FlyoutMessageHelper.Show("Error", "An unexpected error occurred: " & vbNewLine & ex.Message, FlyoutMessageHelper.FlyoutMessageType.OK)
            End Try
        End Sub

        ''' <summary>
        ''' Writes the elements the loaders look for: PASSW2 and PASSW3 for loadPassword,
        ''' Informations, Architecture with SLU and ECU, Groups and DAB filtered by the plant's Id,
        ''' SD for sdLoad, a fixed Hardware value, and ZAC_SETTINGS for ZoneLoad.
        ''' </summary>
        Public Sub writeXmlRack(plant As plant.tPLANT, ByRef writer As XmlTextWriter)

            writer.WriteStartElement("PASSW2")
            writer.WriteString(plant.Pwd2)
            writer.WriteEndElement()

            writer.WriteStartElement("PASSW3")
            writer.WriteString(plant.Pwd3)
            writer.WriteEndElement()

            writer.WriteStartElement("Informations")
            plant.Info.save_xml(writer, True)
            writer.WriteEndElement()

            writer.WriteStartElement("Architecture")

            writer.WriteStartElement("SLU")
            plant.plant_slu.save_xml(writer)
            writer.WriteEndElement()

            writer.WriteStartElement("ECU")
            For Each l_ecu In plant.lista_ecu
                l_ecu.save_xml(writer)
            Next
            writer.WriteEndElement()

            writer.WriteEndElement()

            writer.WriteStartElement("Groups")
            Groups.save_xml(writer, plant.Id)
            writer.WriteEndElement()


            writer.WriteStartElement("SD")
            plant.Sd.save_xml(writer)
            writer.WriteEndElement()


            writer.WriteStartElement("DAB")
            Dabs.save_xml(writer, plant.Id)
            writer.WriteEndElement()


            writer.WriteStartElement("Hardware")
            writer.WriteString("none")
            writer.WriteEndElement()


            writer.WriteStartElement("ZAC_SETTINGS")
            ZAC_SETTINGS.save_xml(writer)
            writer.WriteEndElement()

        End Sub

        Sub add_plant(_plant As plant.tPLANT)
            PLANT.Add(_plant)
        End Sub

        ''' <summary>
        ''' Remove and IndexOf compare tPLANT values by equality, so they find an entry equal to the
        ''' given value rather than a particular instance.
        ''' </summary>
        Sub remove_plant(ByRef _plant As plant.tPLANT)
            PLANT.Remove(_plant)
        End Sub

        Function get_indice_impianto(_plant As plant.tPLANT) As Integer
            Return PLANT.IndexOf(_plant)
        End Function

        ''' <summary>
        ''' Reads the "address-name" strings held for the plant under its own name (ZoneLoad builds
        ''' them in that form). Returns the name for the first matching address, or "" if none
        ''' matches. Split("-") cuts at every hyphen, so "1:1:3-Hall-A" yields "Hall" for address
        ''' "1:1:3".
        ''' </summary>
        Function get_zac(address As String, impianto As plant.tPLANT) As String
            Dim zoneList As List(Of String) = impianto.get_zone().Item(impianto.GetName)
            Dim result As String = ""

            For p As Integer = 0 To zoneList.Count - 1
                Dim coppia() As String = zoneList(p).Split("-")

                If coppia(0) = address Then
                    result = coppia(1)
                    Exit For
                End If
            Next

            Return result
        End Function

        ''' <summary>
        ''' Looks only in the plant's SLU, not in its ECUs.
        ''' </summary>
        Public Function get_zacObj(slotINT As String, impianto As plant.tPLANT) As ZacModule.ZacZone
            Dim slu As SluDevice.SluRecord

            slu = impianto.get_slu()

            Return slu.get_zac(slotINT)

        End Function

        ''' <summary>
        ''' The first ":" field of an Oid is the plant Id, so "2:1:5" searches plant 2. GetMiuByOid,
        ''' GetSluByOid, GetKbdByOid and GetMmlByOid read it the same way, and a non-numeric first
        ''' field makes CInt throw.
        ''' </summary>
        Public Function GetZacByOid(oid As String) As ZacModule.ZacZone
            Dim zacs As List(Of ZacModule.ZacZone) = Funzioni.ProjMan.get_plant(CInt(oid.Split(":")(0))).get_all_zacs()
            Return zacs.FirstOrDefault(Function(x) x.Oid = oid)
        End Function

        Public Function GetMiuByOid(oid As String) As MiuModule.MiuBus
            Dim mius As List(Of MiuModule.MiuBus) = Funzioni.ProjMan.get_plant(CInt(oid.Split(":")(0))).get_miu()
            Return mius.FirstOrDefault(Function(x) x.Oid = oid)
        End Function

        Function GetSluByOid(oid As String) As SluDevice.SluRecord
            Return Funzioni.ProjMan.get_plant(CInt(oid.Split(":")(0))).get_slu
        End Function

        ''' <summary>
        ''' keyboardLoad builds keyboard Oids as "plantId:busPart:0", so they carry the plant Id
        ''' this lookup needs.
        ''' </summary>
        Public Function GetKbdByOid(oid As String) As Keyboards.Keyboard
            Dim plantKeyboards As List(Of Keyboards.Keyboard) = Funzioni.ProjMan.get_plant(CInt(oid.Split(":")(0))).get_tastiere()
            Return plantKeyboards.FirstOrDefault(Function(x) x.Oid = oid)
        End Function

        Public Function GetMmlByOid(oid As String) As MmlModule.MmlBus
            Dim parts As List(Of String) = oid.Split(":"c).ToList
            Dim mmls As List(Of MmlModule.MmlBus) = Funzioni.ProjMan.get_plant(CInt(parts(0))).get_all_mmls()

            Return mmls.FirstOrDefault(Function(x) x.Oid = oid)
        End Function

        Function get_EcuObj(impianto As plant.tPLANT) As List(Of EcuModule.Ecu)
            Return impianto.get_lista_ecu
        End Function

        Function get_MmlObj(slotINT As String, impianto As plant.tPLANT) As MmlModule.MmlBus
            Dim slu As SluDevice.SluRecord

            slu = impianto.get_slu()

            Return slu.get_mml_slot(slotINT)
        End Function

        ''' <summary>
        ''' plant is a value copy, so the new SLU would be lost without aggiorna_lista, which writes
        ''' the copy over every manager entry with the same name.
        ''' </summary>
        Sub set_slu(_slu As SluDevice.SluRecord, plant As plant.tPLANT)
            plant.plant_slu = _slu
            Funzioni.ProjMan.aggiorna_lista(plant.GetName, plant)
        End Sub

        ''' <summary>
        ''' plantpos is read in step with PLANT, so it needs at least PLANT.Count entries. Each
        ''' changed copy replaces the original at the same index through RemoveAt and Insert.
        ''' </summary>
        Sub update_positions(plantpos As List(Of Integer()))
            Dim currentPlant As plant.tPLANT

            For i As Integer = 0 To PLANT.Count - 1
                currentPlant = PLANT(i)
                currentPlant.set_position(plantpos(i))
                PLANT.RemoveAt(i)
                PLANT.Insert(i, currentPlant)
            Next
        End Sub

        ''' <summary>
        ''' Gives the default tPLANT value when no Id matches, since tPLANT is a value type.
        ''' </summary>
        Function get_plant(id As Integer) As plant.tPLANT
            Return PLANT.FirstOrDefault(Function(x) x.Id = id)
        End Function

        ''' <summary>
        ''' Loads the SLU into plant_slu using the plant's Id, then records its zones' message files
        ''' against the audio repository filled by sdLoad.
        ''' </summary>
        Sub Ev6zLoad(xmlDOC As XmlDocument, ByRef plant As plant.tPLANT)
            Dim root As XmlElement
            Dim SLUNode As XmlNode

            root = xmlDOC("BPAUDIOPROJ")

            SLUNode = root("Architecture")("SLU")

            plant.plant_slu.load_xml(SLUNode, plant.Id)

            populateZacMessagges(plant.plant_slu.get_zacs(), plant)
        End Sub

        ''' <summary>
        ''' Each ECU node becomes a new Ecu added to lista_ecu. Its name joins the default group
        ''' ("G:1:1" or "GL:1:1") when that group exists and lacks it, and its zone messages are
        ''' registered the same way as the SLU's.
        ''' </summary>
        Sub Ev8zLoad(xmlDOC As XmlDocument, ByRef plant As plant.tPLANT)
            Dim root As XmlElement
            Dim ECUNode As XmlNode

            root = xmlDOC("BPAUDIOPROJ")
            ECUNode = root("Architecture")("ECU")

            For x = 0 To ECUNode.ChildNodes.Count - 1
                Dim n As XmlNode = ECUNode.ChildNodes(x)

                Dim currentEcu As New EcuModule.Ecu("_DUMMY_")

                currentEcu.load_xml(n, plant.Id, 0)
                plant.lista_ecu.Add(currentEcu)

                Dim defaultGroup As GroupUtilities.Group = Funzioni.ProjMan.get_user_groups().FirstOrDefault(Function(g) g.fakebus = "G:1:1" OrElse g.fakebus = "GL:1:1")

                If defaultGroup.name IsNot Nothing AndAlso Not defaultGroup.get_members().Contains(currentEcu.name) Then
                    defaultGroup.add_member(currentEcu.name)
                End If

                populateZacMessagges(currentEcu.zacs, plant)
            Next
        End Sub

        ''' <summary>
        ''' For each zone with a message file name, finds the audio repository entry for that file
        ''' and records the zone's Oid and name in ZonesMex1 or ZonesMex2. An entry whose collection
        ''' is Nothing is left alone.
        ''' </summary>
        Private Sub populateZacMessagges(tZACs As List(Of ZacModule.ZacZone), ByRef targetPlant As plant.tPLANT)
            For Each tZAC In tZACs
                If Not String.IsNullOrEmpty(tZAC.Message1.msgfile) Then
                    Dim slot As SdCard.AudioStructure = targetPlant.AudioRepo.FirstOrDefault(Function(x) x.FileName = tZAC.Message1.msgfile)
                    If Not slot.ZonesMex1 Is Nothing Then
                        slot.ZonesMex1.Add(tZAC.Oid, tZAC.name)
                    End If
                End If
                If Not String.IsNullOrEmpty(tZAC.Message2.msgfile) Then
                    Dim slot As SdCard.AudioStructure = targetPlant.AudioRepo.FirstOrDefault(Function(x) x.FileName = tZAC.Message2.msgfile)
                    If Not slot.ZonesMex2 Is Nothing Then
                        slot.ZonesMex2.Add(tZAC.Oid, tZAC.name)
                    End If
                End If
            Next
        End Sub
        ''' <summary>
        ''' A document without a BPAUDIOPROJ root leaves the plant unchanged. A missing PASSW2 or
        ''' PASSW3 node throws inside the Try, and both passwords then fall back to the same fixed
        ''' value. Informations is then loaded into Info.
        ''' </summary>
        Private Sub loadPassword(xmlDOC As XmlDocument, ByRef targetPlant As plant.tPLANT)
            Dim bpAudioProjectNode As XmlNode = xmlDOC("BPAUDIOPROJ")

            If bpAudioProjectNode IsNot Nothing Then
                Dim infoNode As XmlNode

                Try
                    targetPlant.Pwd2 = bpAudioProjectNode("PASSW2").InnerText
                    targetPlant.Pwd3 = bpAudioProjectNode("PASSW3").InnerText
                Catch ex As Exception
                    ' Settiamo il default password
                    targetPlant.Pwd2 = "0000"
                    targetPlant.Pwd3 = "0000"
                End Try

                infoNode = bpAudioProjectNode("Informations")
                targetPlant.Info.load_xml(infoNode)
            End If
        End Sub
        ''' <summary>
        ''' Lists every ZAC slot of the SLU and the ECUs as "bus-name". Underscores in the slot node
        ''' name become colons and the first three characters are dropped, so "SLT1_2_3" gives
        ''' "1:2:3", and a zone named Hall there gives "1:2:3-Hall". The list is stored in a
        ''' Hashtable under the plant's name. The ECU count is set from the number of ECU nodes.
        ''' </summary>
        Sub ZoneLoad(xmlDOC As XmlDocument, ByRef impianto As plant.tPLANT)
            Try
                Dim root As XmlNode = xmlDOC("BPAUDIOPROJ")
                Dim ArchNode As XmlNode = root("Architecture")
                Dim SLUNode As XmlNode = ArchNode("SLU")
                Dim ECUNode As XmlNode = ArchNode("ECU")
                Dim zonearray As List(Of String)
                Dim zone As Hashtable = New Hashtable()
                Dim zona As String
                Dim test As String
                Dim prova As Integer

                zonearray = New List(Of String)

                'Listing of elements SLU children node
                For i As Integer = 0 To SLUNode("Slots").ChildNodes.Count - 1
                    Dim SLUNodechildren As XmlNode = SLUNode("Slots").ChildNodes(i)

                    If SLUNodechildren("Type").InnerText = "ZAC" Then
                        test = SLUNodechildren.Name.Replace("_", ":").Substring(3, SLUNodechildren.Name.Length - 3)
                        Dim zonaNome As String = SLUNodechildren("Name").InnerText
                        zona = test & "-" & zonaNome
                        zonearray.Add(zona)
                    End If
                Next

                prova = ECUNode.ChildNodes.Count

                impianto.set_ecu_number(prova)

                For a = 0 To ECUNode.ChildNodes.Count - 1

                    Dim ECUNodechildren As XmlNode = ECUNode.ChildNodes(a)

                    For p = 0 To ECUNodechildren("Slots").ChildNodes.Count - 1
                        Dim ECUNodeChildrenSlot As XmlNode = ECUNodechildren("Slots").ChildNodes(p)

                        If ECUNodeChildrenSlot("Type").InnerText = "ZAC" Then
                            test = ECUNodeChildrenSlot.Name.Replace("_", ":").Substring(3, ECUNodeChildrenSlot.Name.Length - 3)
                            Dim zonaNome As String = ECUNodeChildrenSlot("Name").InnerText
                            zona = test & "-" & zonaNome
                            zonearray.Add(zona)
                        End If
                    Next
                Next

                ' Missing or unreadable settings fall back to fixed values without aborting the
                ' zone load.
                Try
                    Dim ZAC_SETTING_NODE As XmlNode = root("ZAC_SETTINGS")
                    ZAC_SETTINGS.load_xml(ZAC_SETTING_NODE)
                Catch ex As Exception
                    ' set default zac settings
                    ZAC_SETTINGS.set_line_test_window(10)
                    ZAC_SETTINGS.set_line_fail_threshold(5)
                    ZAC_SETTINGS.set_line_v(100)
                    ZAC_SETTINGS.set_delta_load(10)
                    ZAC_SETTINGS.set_delta_v(10)
                End Try

                zone.Add(impianto.GetName, zonearray)
                impianto.set_zone(zone)

            Catch ex As Exception
                ' Handle any other exceptions that may occur
                FlyoutMessageHelper.Show("Error", "An unexpected error occurred: " & vbNewLine & ex.Message, FlyoutMessageHelper.FlyoutMessageType.OK)

            End Try
        End Sub

        'Loading of keyboards in which there is BUS e BUS_TYPE
        Sub keyboardLoad(xmlDOC As XmlDocument, ByRef impianto As plant.tPLANT)
            Try
                Dim root As XmlElement = xmlDOC("BPAUDIOPROJ")
                Dim ArchNode As XmlNode = root("Architecture")
                Dim SLUNode As XmlNode = ArchNode("SLU")
                Dim KeyboardsList As New List(Of Keyboards.Keyboard)

                For i As Integer = 0 To SLUNode("Keyboards").ChildNodes.Count - 1
                    Dim myKbdN As XmlNode = SLUNode("Keyboards").ChildNodes(i)
                    Dim k As Keyboards.Keyboard = New Keyboards.Keyboard()

                    k.load_xml(myKbdN)

                    If k.get_busid() IsNot Nothing AndAlso k.get_busid().Split(".").Length > 1 Then
                        k.Oid = String.Join(":", impianto.get_plant_id.ToString,
                            k.get_busid().Split(".").Skip(1).FirstOrDefault, "0")
                    Else
                        Throw New FormatException("Invalid busid format in the XML data.")
                    End If

                    KeyboardsList.Add(k)

                Next

                impianto.set_tastiere(KeyboardsList)

            Catch ex As XmlException
                FlyoutMessageHelper.Show("XML Error", "An error occurred while parsing the XML document: " & vbNewLine & ex.Message, FlyoutMessageHelper.FlyoutMessageType.OK)
            Catch ex As FormatException
                FlyoutMessageHelper.Show("Format Error", "The keyboard data format is incorrect: " & vbNewLine & ex.Message, FlyoutMessageHelper.FlyoutMessageType.OK)
                Throw
            Catch ex As NullReferenceException
                FlyoutMessageHelper.Show("Data Error", "A required data field is missing or null: " & vbNewLine & ex.Message, FlyoutMessageHelper.FlyoutMessageType.OK)
            Catch ex As Exception
                FlyoutMessageHelper.Show("Error", "An unexpected error occurred: " & vbNewLine & ex.Message, FlyoutMessageHelper.FlyoutMessageType.OK)
            End Try
        End Sub

        ''' <summary>
        ''' Reads DAB entries from a plant file, remaps their destinations and merges them into the
        ''' manager's address book. When isOpen is False it returns the entries displaced in
        ''' clashes; otherwise it returns an empty list. Nodes other than Notes carry the entry
        ''' number after their first two characters. Numbers above 999 are skipped; non-numbers
        ''' throw, and the function then shows the error and returns an empty list with the address
        ''' book unchanged.
        ''' </summary>
        Function addressBookLoad(xmlDOC As XmlDocument, impianto As plant.tPLANT, Optional ByVal isOpen As Boolean = True, Optional ByVal importedGroups As List(Of GroupUtilities.Group) = Nothing, Optional ByVal importedPlant As plant.tPLANT = Nothing, Optional ByVal IsBPP As Boolean = False) As List(Of Selection.tDABENTRY)
            Try
                ' Accedi al nodo "BPAUDIOPROJ"
                Dim bpAudioNode As XmlNode = xmlDOC("BPAUDIOPROJ")

                ' Estrai il nodo "DAB"
                Dim dabNode As XmlNode = bpAudioNode("DAB")
                Dim importedListOfDAB As List(Of Selection.tDABENTRY) = New List(Of Selection.tDABENTRY)
                Dim remappedListOfDAB As List(Of Selection.tDABENTRY) = New List(Of Selection.tDABENTRY)
                ' Itera attraverso i nodi figli del nodo "DAB"
                For Each child As XmlNode In dabNode.ChildNodes
                    ' Crea un oggetto tDABENTRY
                    Dim dab As New Selection.tDABENTRY

                    If child.Name <> "Notes" Then
                        If CInt(child.Name.Substring(2)) <= 999 Then
                            ' Carica i dati XML dell'entry DAB
                            dab.load_xml(child)

                            Dim found As Boolean = False

                            ' With imported groups, a destination containing a group's fakebus, or
                            ' its OldFakeBus when one is set, becomes "fakebus - name" of the
                            ' first such group.
                            If importedGroups IsNot Nothing AndAlso importedGroups.Count > 0 Then

                                For Each currentGroup As GroupUtilities.Group In importedGroups
                                    Dim oldFakeBus As String = currentGroup.OldFakeBus

                                    If String.IsNullOrEmpty(oldFakeBus) Then
                                        If Not String.IsNullOrEmpty(currentGroup.fakebus) AndAlso dab.get_dest.Contains(currentGroup.fakebus) Then
                                            Dim newDest As String = $"{currentGroup.fakebus} - {currentGroup.name}"
                                            dab.set_dest(newDest)
                                            found = True
                                            Exit For
                                        End If
                                    Else

                                        If dab.get_dest.Contains(oldFakeBus) OrElse (Not String.IsNullOrEmpty(currentGroup.fakebus) AndAlso dab.get_dest.Contains(currentGroup.fakebus)) Then
                                            Dim newDest As String = $"{currentGroup.fakebus} - {currentGroup.name}"
                                            dab.set_dest(newDest)
                                            found = True
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If

                            Dim destination As String = dab.get_dest

                            ' Plant-based destinations are renumbered to impianto.Id. With a named
                            ' importedPlant this happens only when the first field equals its Id,
                            ' so "3:1:4" with importedPlant.Id 3 and impianto.Id 5 becomes
                            ' "5:1:4"; without a named importedPlant it happens only when IsBPP is
                            ' set. Renumbered entries are added to the list here, and the test
                            ' below can add them again.
                            If destination <> "empty" AndAlso Not destination.StartsWith("G") AndAlso Not destination.StartsWith("GL") Then
                                If importedPlant.GetName IsNot Nothing Then
                                    If CDbl(destination.Split(":")(0)) = importedPlant.Id Then
                                        dab.set_dest(String.Join(":", destination.Split(":").Select(Function(part, i) If(i = 0, impianto.Id.ToString, part))))

                                        remappedListOfDAB.Add(dab)
                                    End If
                                ElseIf IsBPP Then
                                    dab.set_dest(String.Join(":", destination.Split(":").Select(Function(part, i) If(i = 0, impianto.Id.ToString, part))))

                                    remappedListOfDAB.Add(dab)
                                End If

                            End If

                            ' Aggiungi l'entry DAB alla lista remappedListOfDAB se:
                            ' - importedGroups è Nothing
                            ' - found è True (il gruppo è stato trovato)
                            ' - importedGroups è vuota (tutte le entry DAB senza gruppo)
                            If importedGroups Is Nothing Or found OrElse (importedGroups IsNot Nothing AndAlso importedGroups.Count = 0) Then
                                remappedListOfDAB.Add(dab)
                            End If

                        End If
                    Else
                        ' Cerca il nodo "Notes" e carica il suo contenuto, se esiste
                        Dim notesNode As XmlNode = dabNode.SelectSingleNode("Notes")
                        If notesNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(notesNode.InnerText) Then
                            ProjMan.addDabNote(notesNode.InnerText)
                        End If
                    End If

                Next

                ' On import, each entry is paired with the manager's entry that has the same
                ' selection id. If both are used, a master plant keeps its own entry and reports
                ' the existing one, while a non-master keeps the existing one and reports its own.
                ' Otherwise the imported entry is kept if used, else the existing one. The
                ' reported entries are the return value.
                If Not isOpen Then


                    Dim tmp2 As List(Of Selection.tDABENTRY) = New List(Of Selection.tDABENTRY)
                    For z = 0 To remappedListOfDAB.Count - 1

                        Dim gg = Funzioni.ProjMan.GetDabEntryBySelId(remappedListOfDAB.Item(z).get_id())

                        If remappedListOfDAB.Item(z).isUsed AndAlso gg.isUsed Then

                            If impianto.IsMaster Then
                                tmp2.Add(remappedListOfDAB.Item(z))
                                importedListOfDAB.Add(gg)

                            Else
                                tmp2.Add(gg)
                                importedListOfDAB.Add(remappedListOfDAB.Item(z))

                            End If

                        Else
                            If remappedListOfDAB.Item(z).isUsed Then
                                tmp2.Add(remappedListOfDAB.Item(z))
                            Else
                                tmp2.Add(gg)
                            End If
                        End If
                    Next
                    remappedListOfDAB = tmp2
                End If

                ' Enumerable.Union drops entries equal to ones already present, and the merged
                ' list then replaces the address book.
                Dim finalDab = Funzioni.ProjMan.get_dab_entries.Union(remappedListOfDAB).ToList
                Funzioni.ProjMan.set_dab_entries(finalDab)
                Return importedListOfDAB

            Catch ex As Exception
                ' Handle any other exceptions that may occur
                FlyoutMessageHelper.Show("Error", "An unexpected error occurred: " & vbNewLine & ex.Message, FlyoutMessageHelper.FlyoutMessageType.OK)

                Return New List(Of Selection.tDABENTRY)
            End Try
        End Function


        ''' <summary>
        ''' A missing or empty SLU_LOOP_ID gives 0. Text that is not an Integer makes CInt throw to
        ''' the caller, which in LoadRack fails that plant.
        ''' </summary>
        Sub sluLoopIdLoad(xmlDOC As XmlDocument, ByRef impianto As plant.tPLANT)
            Dim sluNode As XmlNode = xmlDOC("BPAUDIOPROJ")("Architecture")("SLU").SelectSingleNode("Info/SLU_LOOP_ID")

            If sluNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(sluNode.InnerText) Then
                impianto.set_slu_id(CInt(sluNode.InnerText))
            Else
                impianto.set_slu_id(0)
            End If

        End Sub

        ''' <summary>
        ''' Changes only the in-memory document: each DAB child whose text contains "GL:" gets its
        ''' text replaced by "DESTempty".
        ''' </summary>
        Sub reset_master_dab(xmlDOC As XmlDocument)
            Dim docRoot As XmlElement
            Dim dabNode As XmlNode

            docRoot = xmlDOC("BPAUDIOPROJ")
            dabNode = docRoot("DAB")

            For Each n As XmlNode In dabNode.ChildNodes
                If n.InnerText.Contains("GL:") Then n.InnerText = "DESTempty"
            Next
        End Sub

        ''' <summary>
        ''' Both repositories are read from SD/SDCARD. With Load False, the default and what
        ''' LoadRack passes, the plant's audio repository is also rebuilt, which
        ''' populateZacMessagges needs.
        ''' </summary>
        Sub sdLoad(xmlDOC As XmlDocument, ByRef plant As plant.tPLANT, Optional Load As Boolean = False)
            Dim root As XmlElement
            Dim SDNode As XmlNode

            root = xmlDOC("BPAUDIOPROJ")
            SDNode = root("SD")

            SLU_WAVE_REPO = New SdCard.tREPO
            ZAC_WAVE_REPO = New SdCard.tREPO

            SLU_WAVE_REPO.load_xml(SDNode("SDCARD")("SLU_REPO"))
            ZAC_WAVE_REPO.load_xml(SDNode("SDCARD")("ZAC_REPO"))

            plant.Sd.update_repo(SLU_WAVE_REPO, header.RepoType.SLU_REPO)
            plant.Sd.update_repo(ZAC_WAVE_REPO, header.RepoType.ZAC_REPO)

            If Not Load Then
                plant.Sd.UpdateAudioRepo(SLU_WAVE_REPO, ZAC_WAVE_REPO, plant)
            End If
        End Sub

        ''' <summary>
        ''' Writes whichever repositories sdLoad read last.
        ''' </summary>
        Sub sdSave(ByRef writer As XmlTextWriter)
            writer.WriteStartElement("SDCARD")
            SLU_WAVE_REPO.save_xml(writer)
            ZAC_WAVE_REPO.save_xml(writer)
            writer.WriteEndElement()
        End Sub

        ''' <summary>
        ''' The counterpart of saveRack's write: decrypts with the same key string, turns the text
        ''' into ASCII bytes and parses them. A missing file gives Nothing.
        ''' </summary>
        Function open_raw_project_best(filename As String) As XmlDocument
            Dim SIZE As Integer
            Dim byteArray As Byte()
            Dim tmpStr As String


            If Not File.Exists(filename) Then
                Return Nothing
            End If

            tmpStr = DesCipher.Decripta("20-10-17-08-19-83-20-10", File.ReadAllBytes(filename))

            byteArray = ASCII.GetBytes(tmpStr)
            Dim memory As New MemoryStream()

            SIZE = byteArray.Count

            memory.Write(byteArray, 0, SIZE)
            memory.Position = 0

            Dim xmlDOC As New XmlDocument
            xmlDOC.Load(memory)
            open_raw_project_best = xmlDOC

        End Function

        ''' <summary>
        ''' Returns the first plant with that name, or the default tPLANT when none matches.
        ''' </summary>
        Function get_plant_from_name(nome As String) As plant.tPLANT
            get_plant_from_name = Nothing

            For i As Integer = 0 To PLANT.Count - 1
                If PLANT(i).GetName = nome Then
                    get_plant_from_name = PLANT(i)
                    Exit For
                End If
            Next
        End Function

        ''' <summary>
        ''' Returns the first keyboard with the given uniqueID, or the default value of Keyboard if
        ''' none matches.
        ''' </summary>
        Function get_kbd(id As Long, impianto As plant.tPLANT) As Keyboards.Keyboard
            Dim lista As List(Of Keyboards.Keyboard)
            Dim result As Keyboards.Keyboard = Nothing

            lista = impianto.get_tastiere()

            For i As Integer = 0 To lista.Count - 1
                If lista.Item(i).uniqueID = id Then
                    result = lista.Item(i)
                    Exit For
                End If
            Next

            Return result

        End Function

        Public Function get_plant_dabs(impianto As plant.tPLANT) As List(Of Selection.tDABENTRY)

            Return impianto.get_dab()

        End Function

        ''' <summary>
        ''' id is used as a list index into the plant's address book, not as an entry number.
        ''' </summary>
        Function get_dab_entry_plant(id As Integer, impianto As plant.tPLANT) As Selection.tDABENTRY

            get_dab_entry_plant = impianto.get_dab()(id)

        End Function

        ''' <summary>
        ''' Proposes the next ECU bus by incrementing the second field of the last ECU's bus, so
        ''' "1:3:1" gives "1:4:1"; with no ECUs it returns "1:2:1". The last ECU in list order is
        ''' used, not the one with the largest number.
        ''' </summary>
        Public Function GetAvailableEcuBus(plantId As Integer) As String
            If Funzioni.ProjMan.get_plant(plantId).get_lista_ecu.Count Then
                Dim splittedSplit As String() = Funzioni.ProjMan.get_plant(plantId).get_lista_ecu.Last.bus.Split(":")

                splittedSplit(1) = (CInt(splittedSplit(1)) + 1).ToString
                Return String.Join(":", splittedSplit)
            End If

            Return "1:2:1"
        End Function
    End Structure

End Class
