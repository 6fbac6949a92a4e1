' Wraps the open project's model, myAudio, and mostly forwards to it, to its Matrix, Ecus, Groups
' or Dabs, or to a plant fetched by id. Project and plant files are XML encrypted with DesCipher
' and CRIPTO_KEY: open_raw_project decrypts and parses them, and each XML writer here serialises
' as ASCII and encrypts before writing. Save writes the project file, then patches master keyboard
' keys, ZonaLoop flags and DAB destinations into the plant files, each step reopening the file
' from disk. Slot addresses carry bus and index in their second and third ':' fields, with bus 1
' meaning the SLU. The reset routines prune each plant's binary record tables and write them under
' its bin folder.
Imports System.Xml

Public Class project
    ''' <summary>
    ''' Project model that nearly every member here delegates to; nothing in this class creates it,
    ''' so it must be assigned before any of those calls.
    ''' </summary>
    Public myAudio As ProjectRepository.ProjectState
    ''' <summary>
    ''' Plant name chosen for programming; it is only stored and returned by the set/get pair below.
    ''' </summary>
    Public impianto_da_programmare As String

    ''' <summary>
    ''' Starts as Nothing; Save compares ProjMan.get_SaveAsPath() against Nothing to decide whether
    ''' a project kept outside the default store is saved into the store instead.
    ''' </summary>
    Public SaveAsPath As String
    Sub New()

    End Sub
    Public Sub set_impianto_da_programmare(ByVal imp As String)
        impianto_da_programmare = imp
    End Sub
    Public Function get_SaveAsPath() As String
        Return SaveAsPath
    End Function
    Public Sub set_SaveAsPath(path As String)
        SaveAsPath = path
    End Sub
    Public Function get_impianto_da_programmare() As String
        Return impianto_da_programmare
    End Function
    ''' <summary>
    ''' Looks only among the SLU (Matrix) keyboards; the result is typed Object because no return
    ''' type is declared.
    ''' </summary>
    Public Function get_kbd_by_addr(addr As String)
        Return myAudio.Matrix.get_kbd_by_addr(addr)
    End Function
    ''' <summary>
    ''' Rebuilds each MIU's used_out_mask from scratch. The mask is cleared, then ORed with the
    ''' miu_mask of every exec pack whose miu_addr names that MIU, and the MIU is written back into
    ''' its slot with save_miu. Because the mask is reset first, bits from packs that no longer
    ''' target the MIU drop out.
    ''' </summary>
    Public Sub cleanup_all_mius_used_out_mask(plantId As Integer)
        For i = 0 To get_all_mius(plantId).Count - 1
            Dim currentMiu = get_all_mius(plantId, i)
            ' The MIU address is the index plus 16 times the bus, taken from fields 2 and 1 of the
            ' bus string; for "0:2:3" that gives 3 + 16*2 = 35, which is the value exec packs
            ' carry in payload.miu_addr.
            Dim currentMiuId As Integer = CInt(currentMiu.bus.Split(":")(2)) + 16 * CInt(currentMiu.bus.Split(":")(1))
            currentMiu.used_out_mask = 0

            For Each cmd In get_all_exec_packs(plantId)
                If currentMiuId = cmd.payload.miu_addr Then
                    ' CByte keeps the OR result in a byte; packs with masks 0x05 and 0x0A leave
                    ' the MIU with 0x0F.
                    currentMiu.used_out_mask = CByte(currentMiu.used_out_mask Or cmd.payload.miu_mask)
                End If
            Next

            save_miu(plantId, currentMiu)
        Next
    End Sub

    ''' <summary>
    ''' Returns the highest priority among exec packs flagged isAlarm, but never less than 1,
    ''' because the running maximum starts at 1 and only a larger alarm priority replaces it. With
    ''' alarm priorities 3 and 5 and a non-alarm 9, the result is 5; with no alarm packs it is 1.
    ''' meZAC and meMIU are passed through, so their inputs stand in for the stored devices that
    ''' have the same Oid.
    ''' </summary>
    Public Function GetMaxNotAlarmPriority(_plantId As Integer, Optional meZAC As ZacModule.ZacZone = Nothing, Optional meMIU As MiuModule.MiuBus = Nothing) As Integer
        Dim max As Integer = 1
        For Each item In get_all_exec_packs(_plantId, meZAC, meMIU)
            If item.isAlarm And item.priority > max Then
                max = item.priority
            End If
        Next
        Return max
    End Function

    ''' <summary>
    ''' Parses an address of the form x:bus:index with Val, so a non-numeric field reads as 0. Bus 1
    ''' selects the SLU slot, and any other bus maps to Ecus(bus - 2), so "0:3:5" reads slot 5 of
    ''' Ecus(1).
    ''' </summary>
    Public Function get_mml_by_address(address As String) As MmlModule.MmlBus
        Dim indice_id As Integer = CInt(Val(address.Split(":")(2)))
        Dim bus As Integer = CInt(Val(address.Split(":")(1)))
        If bus = "1" Then
            Return myAudio.Matrix.get_mml_slot(indice_id)
        Else
            Return myAudio.Ecus(bus - 2).get_mml_slot(indice_id)
        End If

    End Function
    Public Function get_kbds() As ICollection
        Return myAudio.Matrix.get_kbds
    End Function
    ''' <summary>
    ''' Returns the Matrix object, which is the SLU record.
    ''' </summary>
    Public Function get_slu() As SluDevice.SluRecord
        Return myAudio.Matrix
    End Function
    Public Function get_ecu_count() As Integer
        Return ProjMan.get_ecu_count
    End Function
    ''' <summary>
    ''' Collects ZAC zones from the SLU slots first, then from each ECU in index order. OfType skips
    ''' slot entries of other kinds, such as the MIUs and MMLs that the save_* methods also place in
    ''' slots.
    ''' </summary>
    Public Function get_all_zacs() As List(Of ZacModule.ZacZone)
        Dim zacs As New List(Of ZacModule.ZacZone)
        For Each z In get_slu().slot.Values.OfType(Of ZacModule.ZacZone)()
            zacs.Add(z)
        Next

        For i = 0 To get_ecu_count() - 1
            Dim ecuobj = get_ecu(i)
            For Each z In ecuobj.slot.Values.OfType(Of ZacModule.ZacZone)()
                zacs.Add(z)
            Next
        Next
        Return zacs
    End Function

    ''' <summary>
    ''' Mirror of GetMaxNotAlarmPriority for packs whose isAlarm is false: it starts at 10 and keeps
    ''' the smallest priority below that. Non-alarm priorities 4 and 7 give 4, while no such packs,
    ''' or only priorities of 10 or more, give 10.
    ''' </summary>
    Public Function GetMinAlarmPriority(_plantId As Integer, Optional meZAC As ZacModule.ZacZone = Nothing, Optional meMIU As MiuModule.MiuBus = Nothing) As Integer
        Dim min As Integer = 10
        For Each item In get_all_exec_packs(_plantId, meZAC, meMIU)
            If Not item.isAlarm And item.priority < min Then
                min = item.priority
            End If
        Next
        Return min
    End Function

    ''' <summary>
    ''' Saves the project to the specified folder. If no folder is specified, saves the project in the current project's directory.
    ''' </summary>
    ''' <param name="folderName">The path where the project should be saved, or an empty string to use the existing project path.</param>
    Public Sub Save(Optional ByVal folderName As String = "")
        ' An explicit folder gets a subfolder named after the project, and the file is saved
        ' inside it under the current project file name. This method leaves projectFILE itself
        ' unchanged in this branch.
        If Not String.IsNullOrEmpty(folderName) Then
            ' Use the provided folderName as the target folder
            If Not IO.Directory.Exists(folderName) Then
                IO.Directory.CreateDirectory(folderName)
            End If
            ' Create a subdirectory with the project name
            Dim projectDir As String = IO.Path.Combine(folderName, ProjMan.myAudio.INFO.projname)
            ' CreateDirectory does nothing when the folder already exists, so a repeated save into
            ' the same target does not fail here.
            IO.Directory.CreateDirectory(projectDir)
            ' Save the project file in the new directory
            ProjMan.save_project(IO.Path.Combine({projectDir & "\" & projectFILE.Name}))
        Else
            ' Use the default behavior if no folderName is provided
            If Not IO.Directory.Exists(projectFILE.Directory.ToString) Then
                IO.Directory.CreateDirectory(projectFILE.Directory.ToString)
                ProjMan.save_project(projectFILE.FullName)

            ElseIf Not projectFILE.Directory.ToString.StartsWith(SettingsManager.getDEFAULT_STORE_PATH) AndAlso ProjMan.get_SaveAsPath() Is Nothing Then
                ' Create directory in the default store path
                Dim directory As String = IO.Path.Combine(SettingsManager.getDEFAULT_STORE_PATH(), ProjMan.myAudio.INFO.projname)
                IO.Directory.CreateDirectory(directory)

                ' Save the project file in the new directory
                ProjMan.save_project(IO.Path.Combine(directory, projectFILE.Name))
            Else
                ProjMan.save_project(projectFILE.FullName)
            End If
        End If

        ' These three run after every save branch and rewrite the plant files, not the project
        ' file. Each one reopens its plant file from disk, so this order lets the loop-zone step
        ' see the keyboard edits, and the DAB step see both.
        ProjMan.save_master_settings()
        ProjMan.save_loop_info_zone()
        ProjMan.save_dab_master()
    End Sub
    ''' <summary>
    ''' Puts a MIU back into its slot table. Bus 1 means the plant's SLU slots, and any other bus
    ''' means the ECU whose Oid has that bus as its second field. Removing the index before Add
    ''' makes the object replace whatever entry sat at that index.
    ''' </summary>
    Public Sub save_miu(plantId As Integer, z As MiuModule.MiuBus)
        Dim indice_id = CInt(z.bus.Split(":")(2))

        Dim bus = CInt(z.bus.Split(":")(1))
        If bus = 1 Then
            get_plant(plantId).get_slu.slot.Remove(indice_id)
            get_plant(plantId).get_slu.slot.Add(indice_id, z)
        Else
            get_plant(plantId).get_lista_ecu.Where(Function(x) CDbl(x.Oid.Split(":")(1)) = bus).FirstOrDefault.slot.Remove(indice_id)
            get_plant(plantId).get_lista_ecu.Where(Function(x) CDbl(x.Oid.Split(":")(1)) = bus).FirstOrDefault.slot.Add(indice_id, z)
        End If
    End Sub
    ''' <summary>
    ''' Same slot replacement as save_miu, keyed by the ZAC's bus string.
    ''' </summary>
    Public Sub save_zac(plantId As Integer, z As ZacModule.ZacZone)
        Dim indice_id = CInt(z.bus.Split(":")(2))

        Dim bus = CInt(z.bus.Split(":")(1))
        If bus = 1 Then
            get_plant(plantId).get_slu.slot.Remove(indice_id)
            get_plant(plantId).get_slu.slot.Add(indice_id, z)
        Else
            get_plant(plantId).get_lista_ecu.Where(Function(x) CDbl(x.Oid.Split(":")(1)) = bus).FirstOrDefault.slot.Remove(indice_id)
            get_plant(plantId).get_lista_ecu.Where(Function(x) CDbl(x.Oid.Split(":")(1)) = bus).FirstOrDefault.slot.Add(indice_id, z)
        End If
    End Sub

    ''' <summary>
    ''' Unlike save_miu and save_zac, the slot position comes from fakeBus rather than bus, so
    ''' fakeBus must carry the bus and index in fields 1 and 2.
    ''' </summary>
    Public Sub save_mml(plantId As Integer, M As MmlModule.MmlBus)
        Dim indice_id = CInt(M.fakeBus.Split(":")(2))
        Dim bus = CInt(M.fakeBus.Split(":")(1))
        If bus = 1 Then
            get_plant(plantId).get_slu.slot.Remove(indice_id)
            get_plant(plantId).get_slu.slot.Add(indice_id, M)
        Else
            get_plant(plantId).get_lista_ecu.Where(Function(x) CDbl(x.Oid.Split(":")(1)) = bus).FirstOrDefault.slot.Remove(indice_id)
            get_plant(plantId).get_lista_ecu.Where(Function(x) CDbl(x.Oid.Split(":")(1)) = bus).FirstOrDefault.slot.Add(indice_id, M)
        End If
    End Sub

    ''' <summary>
    ''' Uses fakeBus like save_mml; bus 1 targets the SLU slots, and other buses target the ECU
    ''' whose Oid second field matches.
    ''' </summary>
    Public Sub save_sac(plantId As Integer, S As SacModule.SacBusData)
        Dim indice_id = CInt(S.fakeBus.Split(":")(2))
        Dim bus = CInt(S.fakeBus.Split(":")(1))
        If bus = 1 Then
            get_plant(plantId).get_slu.slot.Remove(indice_id)
            get_plant(plantId).get_slu.slot.Add(indice_id, S)
        Else
            get_plant(plantId).get_lista_ecu.Where(Function(x) CDbl(x.Oid.Split(":")(1)) = bus).FirstOrDefault.slot.Remove(indice_id)
            get_plant(plantId).get_lista_ecu.Where(Function(x) CDbl(x.Oid.Split(":")(1)) = bus).FirstOrDefault.slot.Add(indice_id, S)
        End If
    End Sub

    ''' <summary>
    ''' Finds the first MML in the plant's list whose slotZac equals oid, removes it and returns its
    ''' former position, or returns -1 if none matches. plantId arrives as a string and is converted
    ''' with CInt.
    ''' </summary>
    Function RemoveMmlByOid(plantId As String, oid As String) As Integer
        Dim impianto As plant.tPLANT = ProjMan.get_plant(CInt(plantId))
        Dim mmlL = impianto.get_all_mmls()

        Dim mmlIndex As Integer = mmlL.FindIndex(Function(m) m.slotZac = oid)
        If mmlIndex >= 0 Then
            mmlL.RemoveAt(mmlIndex)
            Return mmlIndex
        End If
        Return -1
    End Function
    ''' <summary>
    ''' Removes the MML bound to oid from the plant's list before writing M into its slot through
    ''' save_mml.
    ''' </summary>
    Public Sub saveMmlByOId(plantId As Integer, M As MmlModule.MmlBus, oid As String)
        Dim index As Integer = RemoveMmlByOid(plantId, oid)
        save_mml(plantId, M)
    End Sub

    ''' <summary>
    ''' Gathers every exec pack that has a payload, in a fixed order: SLU keyboard keys, SLU contact
    ''' inputs 1 and 2, each ZAC's two contact inputs, then each MIU's gpi_1 to gpi_7. Packs whose
    ''' payload is Nothing are left out. When a ZAC or MIU has the same Oid as meZAC or meMIU, the
    ''' passed object's packs are read instead of the stored one's, so a caller holding an edited
    ''' copy sees its own values counted.
    ''' </summary>
    Public Function get_all_exec_packs(plantId As Object, Optional meZAC As ZacModule.ZacZone = Nothing, Optional meMIU As MiuModule.MiuBus = Nothing) As List(Of exec_pack.execPack)
        Dim allExecPacks As New List(Of exec_pack.execPack)
        Dim kbdL As Keyboards.Keyboard
        For Each kbdT In get_plant(plantId).get_slu().get_kbds()
            kbdL = CType(kbdT, Keyboards.Keyboard)
            For Each k In kbdL.get_keys()
                If Not IsNothing(k.exPACK.payload) Then allExecPacks.Add(k.exPACK)
            Next
        Next

        ' The SLU contact inputs always come from the plant's stored SLU; meZAC and meMIU never
        ' replace them.
        If Not IsNothing(get_plant(plantId).get_slu().ContactInput1.exPack.payload) Then
            allExecPacks.Add((get_plant(plantId).get_slu().ContactInput1.exPack))
        End If

        If Not IsNothing(get_plant(plantId).get_slu().ContactInput2.exPack.payload) Then
            allExecPacks.Add((get_plant(plantId).get_slu().ContactInput2.exPack))
        End If


        ' The ZAC list comes from the plant object itself, not from this class's get_all_zacs,
        ' which reads myAudio.Matrix and Ecus.
        For Each zac In get_plant(plantId).get_all_zacs()
            If zac.Oid = meZAC.Oid Then
                If Not IsNothing(meZAC.ContactInput1.exPack.payload) Then
                    allExecPacks.Add(meZAC.ContactInput1.exPack)
                End If
                If Not IsNothing(meZAC.ContactInput2.exPack.payload) Then
                    allExecPacks.Add(meZAC.ContactInput2.exPack)
                End If
            Else
                If Not IsNothing(zac.ContactInput1.exPack.payload) Then
                    allExecPacks.Add(zac.ContactInput1.exPack)
                End If
                If Not IsNothing(zac.ContactInput2.exPack.payload) Then
                    allExecPacks.Add(zac.ContactInput2.exPack)
                End If
            End If
        Next

        ' MIUs come from myAudio.get_miu for this plant id, through get_all_mius.
        For Each miu In get_all_mius(plantId)

            If miu.Oid = meMIU.Oid Then
                If Not IsNothing(meMIU.gpi_1.exPack.payload) Then
                    allExecPacks.Add(meMIU.gpi_1.exPack)
                End If
                If Not IsNothing(meMIU.gpi_2.exPack.payload) Then
                    allExecPacks.Add(meMIU.gpi_2.exPack)
                End If
                If Not IsNothing(meMIU.gpi_3.exPack.payload) Then
                    allExecPacks.Add(meMIU.gpi_3.exPack)
                End If
                If Not IsNothing(meMIU.gpi_4.exPack.payload) Then
                    allExecPacks.Add(meMIU.gpi_4.exPack)
                End If
                If Not IsNothing(meMIU.gpi_5.exPack.payload) Then
                    allExecPacks.Add(meMIU.gpi_5.exPack)
                End If
                If Not IsNothing(meMIU.gpi_6.exPack.payload) Then
                    allExecPacks.Add(meMIU.gpi_6.exPack)
                End If
                If Not IsNothing(meMIU.gpi_7.exPack.payload) Then
                    allExecPacks.Add(meMIU.gpi_7.exPack)
                End If
            Else
                If Not IsNothing(miu.gpi_1.exPack.payload) Then
                    allExecPacks.Add(miu.gpi_1.exPack)
                End If
                If Not IsNothing(miu.gpi_2.exPack.payload) Then
                    allExecPacks.Add(miu.gpi_2.exPack)
                End If
                If Not IsNothing(miu.gpi_3.exPack.payload) Then
                    allExecPacks.Add(miu.gpi_3.exPack)
                End If
                If Not IsNothing(miu.gpi_4.exPack.payload) Then
                    allExecPacks.Add(miu.gpi_4.exPack)
                End If
                If Not IsNothing(miu.gpi_5.exPack.payload) Then
                    allExecPacks.Add(miu.gpi_5.exPack)
                End If
                If Not IsNothing(miu.gpi_6.exPack.payload) Then
                    allExecPacks.Add(miu.gpi_6.exPack)
                End If
                If Not IsNothing(miu.gpi_7.exPack.payload) Then
                    allExecPacks.Add(miu.gpi_7.exPack)
                End If
            End If

        Next

        Return allExecPacks
    End Function
    ''' <summary>
    ''' Indexes into the plant's MIU list; each call fetches the list again through myAudio.get_miu.
    ''' </summary>
    Function get_all_mius(plantId As Object, index As Object) As MiuModule.MiuBus
        Return get_all_mius(plantId)(index)
    End Function
    Function get_all_mius(plantId As Object) As List(Of MiuModule.MiuBus)
        Return myAudio.get_miu(plantId)
    End Function
    Public Sub UpdateEv6z(meSLU As SluDevice.SluRecord, plantId As Integer)
        myAudio.UpdateEv6z(meSLU, plantId)
    End Sub
    ''' <summary>
    ''' Makes sure the default store folder exists before persisting My.Settings.
    ''' </summary>
    Public Sub pre_init()

        Dim directory As String = SettingsManager.getDEFAULT_STORE_PATH()
        Dim pInfoPath As String = IO.Path.Combine({directory})
        If Not IO.Directory.Exists(directory) Then IO.Directory.CreateDirectory(directory)

        My.Settings.Save()
    End Sub
    ''' <summary>
    ''' Points projectDIR and projectFILE at &lt;store&gt;\&lt;projname&gt;\&lt;projname&gt;.blp,
    ''' starts logging in that folder, then initialises the model with init_system. Both branches
    ''' produce the same paths. Only the non-BPAUDIOPROJ branch creates the project subfolder; the
    ''' BPAUDIOPROJ branch creates just the store folder.
    ''' </summary>
    Public Sub setup_project(pINFO As ProjectInfoModule.tINFO, typeSecure As String)

        If typeSecure = "BPAUDIOPROJ" Then
            Dim directory As String = SettingsManager.getDEFAULT_STORE_PATH()
            If Not IO.Directory.Exists(directory) Then IO.Directory.CreateDirectory(directory)
            projectDIR = New IO.DirectoryInfo(IO.Path.Combine(directory, pINFO.projname))
            projectFILE = New IO.FileInfo(IO.Path.Combine(directory, pINFO.projname) + "\" + pINFO.projname + ".blp")
            LoggerHelper.Setup(IO.Path.Combine(directory, pINFO.projname))
        Else

            Dim directory As String = IO.Path.Combine(SettingsManager.getDEFAULT_STORE_PATH(), pINFO.projname)
            If Not IO.Directory.Exists(directory) Then IO.Directory.CreateDirectory(directory)
            projectDIR = New IO.DirectoryInfo(directory)
            projectFILE = New IO.FileInfo(directory + "\" + pINFO.projname + ".blp")
            LoggerHelper.Setup(directory)

        End If

        myAudio.init_system()
    End Sub

    ''' <summary>
    ''' Recomputes projectDIR and projectFILE for a project name under the default store, without
    ''' creating folders or moving files. For projname "A", the file becomes &lt;store&gt;\A\A.blp.
    ''' </summary>
    Public Sub update_project(pINFO As ProjectInfoModule.tINFO)
        Dim directory As String = IO.Path.Combine(SettingsManager.getDEFAULT_STORE_PATH(), pINFO.projname)
        projectDIR = New IO.DirectoryInfo(directory)
        projectFILE = New IO.FileInfo(directory + "\" + pINFO.projname + ".blp")
    End Sub

    Public Sub set_project_info(_info As ProjectInfoModule.tINFO)
        myAudio.set_info(_info)
    End Sub

    ''' <summary>
    ''' Read path for the encrypted project and plant files. A missing file yields Nothing;
    ''' otherwise the bytes are decrypted with CRIPTO_KEY, turned into ASCII bytes and parsed, and
    ''' any character outside ASCII becomes '?' in that step. Callers that index into the result
    ''' test File.Exists first or catch the resulting exception.
    ''' </summary>
    Function open_raw_project(filename As String) As XmlDocument

        If Not IO.File.Exists(filename) Then
            Return Nothing
        End If
        Dim plainText As String = ""
        plainText = DesCipher.Decripta(CRIPTO_KEY, IO.File.ReadAllBytes(filename))
        Dim bytes() As Byte = System.Text.ASCIIEncoding.ASCII.GetBytes(plainText)
        Dim stream As New IO.MemoryStream()
        stream.Write(bytes, 0, bytes.Count)
        ' Rewinding is needed because Write leaves the stream at its end, and Load would then read
        ' no content.
        stream.Position = 0
        Dim projectDocument As New Xml.XmlDocument
        projectDocument.Load(stream)
        Return projectDocument
    End Function

    Public Function get_default_zac_settings() As ZacModule.ZacSettings
        Return myAudio.get_zac_Settings
    End Function
    Public Sub set_default_zac_settings(_set As ZacModule.ZacSettings)
        myAudio.set_zac_settings(_set)
    End Sub

    ''' <summary>
    ''' Retrieves the type of project from the XML file based on the specified filename.
    ''' If the type is retrieved successfully and matches a known project type, it is returned as a string.
    ''' If the type is not recognized or cannot be retrieved, the default project type is returned.
    ''' </summary>
    ''' <param name="filename">The path to the XML file.</param>
    ''' <returns>The project type as a string. If the type is not recognized or cannot be retrieved, the default project type is returned.</returns>
    Public Function loadTypeProject(ByVal filename As String) As String
        Dim projInfoElement As XmlElement = Nothing
        Dim projectType As ProjectInfoModule.ProjectType

        Try
            ' Reads BPLOOPAUDIOPROJ/Informations/ProjectType. A missing file makes
            ' open_raw_project return Nothing, and a missing parent element makes Item return
            ' Nothing; indexing further then throws, which the Catch turns into EV1000.
            projInfoElement = open_raw_project(filename).Item("BPLOOPAUDIOPROJ").Item("Informations").Item("ProjectType")
            If projInfoElement IsNot Nothing AndAlso Not String.IsNullOrEmpty(projInfoElement.InnerText) Then
                ' Try parsing the project type from the XML
                If [Enum].TryParse(projInfoElement.InnerText, True, projectType) Then
                    Return CInt(projectType)
                Else
                    ' If parsing fails, use the default
                    projectType = ProjectInfoModule.ProjectType.EV1000
                End If
            Else
                ' If projInfoElement is Nothing or empty, use the default
                projectType = ProjectInfoModule.ProjectType.EV1000
            End If
        Catch ex As Exception
            ' Handle any exceptions that might occur during XML parsing
            ' Proceed with the default type
            projectType = ProjectInfoModule.ProjectType.EV1000
        End Try

        ' Every fallback path ends here with EV1000 converted the same way as a parsed value.
        Return CInt(projectType)
    End Function
    ''' <summary>
    ''' This function loads the Project, which corresponds to the XmlDocument loaded.
    ''' NB!
    ''' If the type param is "NEW" creates a new project
    ''' If the type param is "OPEN" open an existing project
    ''' </summary>
    ''' <param name="filename">Name of the Project file</param>
    ''' <param name="type">Specify if you want to create a new Project or open an existing Project</param>
    Public Function open_xml(filename As String, type As String, Optional tmpFilePath As String = Nothing) As Boolean

        ' The fixed c:/evtemp/ folder must exist because the decrypted document is saved there as
        ' prova_loop.xml before loading; that copy is overwritten on every open.
        If Not IO.Directory.Exists("c:/evtemp/") Then
            IO.Directory.CreateDirectory("c:/evtemp/")
        End If
        ' Returning Nothing from a Boolean function yields False, so a missing file reports
        ' failure.
        If Not IO.File.Exists(filename) Then
            Return Nothing
        End If
        Dim rawDocument As XmlDocument = open_raw_project(filename)
        rawDocument.Save("c:/evtemp/prova_loop.xml")

        ' tmpFilePath is forwarded only when given, which selects the loadProject overload that
        ' takes it.
        If tmpFilePath Is Nothing Then
            Return myAudio.loadProject(rawDocument, type, filename)
        Else
            Return myAudio.loadProject(rawDocument, type, filename, tmpFilePath)
        End If

    End Function

    ''' <summary>
    ''' SaveRacks runs first. The whole model is then serialised under a BPLOOPAUDIOPROJ root into
    ''' memory, the same root that loadTypeProject reads back. The writer emits ASCII text with a
    ''' standalone declaration and two-space indentation.
    ''' </summary>
    Sub save_project(filename As String)
        myAudio.SaveRacks(filename)
        Dim stream As New IO.MemoryStream
        Dim xmlTxtWriter As New XmlTextWriter(stream, System.Text.UTF8Encoding.ASCII)
        xmlTxtWriter.WriteStartDocument(True)
        xmlTxtWriter.Formatting = Xml.Formatting.Indented
        xmlTxtWriter.Indentation = 2
        xmlTxtWriter.WriteStartElement("BPLOOPAUDIOPROJ")
        myAudio.save_project(xmlTxtWriter)
        xmlTxtWriter.WriteEndElement()
        xmlTxtWriter.WriteEndDocument()
        ' Close flushes buffered output into the memory stream; reading ToArray before it could
        ' miss the tail of the document.
        xmlTxtWriter.Close()
        Dim plainText = System.Text.UTF8Encoding.ASCII.GetString(stream.ToArray)
        'Creazione del file EV6Z_*.BLP
        IO.File.WriteAllBytes(filename, DesCipher.Cripta(CRIPTO_KEY, plainText))
    End Sub

    ''' <summary>
    ''' For each master plant, opens its plant file and rewrites the matching K&lt;n&gt; element
    ''' under SLU/Keyboards/&lt;box&gt;/Keys for each keyboard and key index, so that its Type and
    ''' EXEC_PACK follow the in-memory keys. Only keys typed ETH_KEY, CMD_KEY, ALARM_KEY, DIALER_KEY
    ''' or NONE are touched; keys of other types keep their file content. The edited document is
    ''' encrypted back over the same file.
    ''' </summary>
    Sub save_master_settings()
        Dim list_plants As List(Of plant.tPLANT) = ProjMan.get_plant_list
        Dim risp As Boolean = False
        For i = 0 To list_plants.Count - 1
            If list_plants(i).get_ismaster Then
                Dim percorso_impianto As String = list_plants(i).FullName
                If Not IO.File.Exists(percorso_impianto) Then
                    ' A missing plant file ends the whole loop, so master plants listed after it
                    ' are not processed.
                    Exit For
                End If
                Dim xmlDocEv6z As XmlDocument = open_raw_project(percorso_impianto)
                ' Plant files use the BPAUDIOPROJ root, unlike the BPLOOPAUDIOPROJ root of the
                ' project file.
                Dim evenodel As XmlNode = xmlDocEv6z("BPAUDIOPROJ")("Architecture")("SLU")
                Dim tastList As List(Of Keyboards.Keyboard) = list_plants(i).get_tastiere

                For j = 0 To tastList.Count - 1
                    Dim keyBoxJSON As String = ""
                    Dim key_box_addr As Long = tastList(j).uniqueID
                    Dim key_list As List(Of Keyboards.tKey) = tastList(j).get_keys
                    For s = 0 To key_list.Count - 1
                        ' ETH_KEY, CMD_KEY and ALARM_KEY share one rewrite; keyBoxJSON only
                        ' carries the type name written into <Type>.
                        If key_list(s).get_key_type = header.KeyType.ETH_KEY Or key_list(s).get_key_type = header.KeyType.CMD_KEY Or
                            key_list(s).get_key_type = header.KeyType.ALARM_KEY Then

                            If key_list(s).get_key_type = header.KeyType.ETH_KEY Then
                                keyBoxJSON = "ETH_KEY"
                            ElseIf key_list(s).get_key_type = header.KeyType.CMD_KEY Then
                                keyBoxJSON = "CMD_KEY"
                            ElseIf key_list(s).get_key_type = header.KeyType.ALARM_KEY Then
                                keyBoxJSON = "ALARM_KEY"
                            End If

                            For k = 0 To evenodel("Keyboards").ChildNodes.Count - 1
                                Dim keyboxnode As XmlNode = evenodel("Keyboards").ChildNodes.Item(k)
                                ' Keyboard box nodes are matched by dropping the first character
                                ' of the element name and all dashes, then reading the rest as a
                                ' Long. A name whose tail is "1-25" matches uniqueID 125.
                                If CLng(keyboxnode.Name.Substring(1).Replace("-", "")) = key_box_addr Then
                                    Dim keynode As XmlNode = keyboxnode("Keys")
                                    For w = 0 To keynode.ChildNodes.Count - 1
                                        risp = False
                                        Dim nextSiblingNode As XmlNode = Nothing
                                        ' The following sibling is captured before removal so the
                                        ' new element can be inserted at the same spot. risp stays
                                        ' False for the last child, which is re-added with
                                        ' AppendChild instead.
                                        If Not keynode.ChildNodes.Item(w).NextSibling Is Nothing Then
                                            nextSiblingNode = keynode.ChildNodes.Item(w).NextSibling
                                            risp = True
                                        End If
                                        ' Key elements are matched by the number after their first
                                        ' character, so K3 is the element for key index 3.
                                        If CDbl(keynode.ChildNodes.Item(w).Name.Substring(1)) = s Then
                                            ' Removing one node and inserting one keeps the child
                                            ' count unchanged, and Exit For stops the scan right
                                            ' after, so the index loop never reads a shifted
                                            ' position.
                                            keynode.ChildNodes.Item(w).ParentNode.RemoveChild(keynode.ChildNodes.Item(w))
                                            Dim Ki As XmlElement = xmlDocEv6z.CreateElement("K" & s)
                                            Dim Ti As XmlElement = xmlDocEv6z.CreateElement("Type")
                                            Ti.InnerText = keyBoxJSON
                                            Ki.AppendChild(Ti)
                                            Dim epe As XmlElement = xmlDocEv6z.CreateElement("EXEC_PACK")
                                            ' write_key_xml fills the EXEC_PACK element from the
                                            ' key's exec pack, and its returned element is what
                                            ' gets attached.
                                            epe = key_list(s).exPACK.write_key_xml(epe, xmlDocEv6z)
                                            Ki.AppendChild(epe)
                                            If risp = False Then
                                                keynode.AppendChild(Ki)
                                            Else
                                                keynode.InsertBefore(Ki, nextSiblingNode)
                                            End If
                                            Exit For
                                        End If
                                    Next
                                End If

                            Next
                        End If
                        ' NONE keys are written with only a <Type> child, so any EXEC_PACK
                        ' previously stored for that key is dropped.
                        If key_list(s).get_key_type = header.KeyType.NONE Then
                            For k = 0 To evenodel("Keyboards").ChildNodes.Count - 1
                                Dim keyboxnode As XmlNode = evenodel("Keyboards").ChildNodes.Item(k)
                                If CLng(keyboxnode.Name.Substring(1).Replace("-", "")) = key_box_addr Then
                                    Dim keynode As XmlNode = keyboxnode("Keys")
                                    For w = 0 To keynode.ChildNodes.Count - 1
                                        risp = False
                                        Dim nextSiblingNode As XmlNode = Nothing
                                        If Not keynode.ChildNodes.Item(w).NextSibling Is Nothing Then
                                            nextSiblingNode = keynode.ChildNodes.Item(w).NextSibling
                                            risp = True
                                        End If
                                        If CDbl(keynode.ChildNodes.Item(w).Name.Substring(1)) = s Then
                                            keynode.ChildNodes.Item(w).ParentNode.RemoveChild(keynode.ChildNodes.Item(w))
                                            Dim Ki As XmlElement = xmlDocEv6z.CreateElement("K" & s)
                                            Dim Ti As XmlElement = xmlDocEv6z.CreateElement("Type")
                                            Ti.InnerText = "NONE"
                                            Ki.AppendChild(Ti)
                                            If risp = False Then
                                                keynode.AppendChild(Ki)
                                            Else
                                                keynode.InsertBefore(Ki, nextSiblingNode)
                                            End If
                                            Exit For
                                        End If
                                    Next
                                End If

                            Next
                        End If
                        ' DIALER_KEY is rewritten like the ETH/CMD/ALARM group, including its
                        ' EXEC_PACK, but in its own block.
                        If key_list(s).get_key_type = header.KeyType.DIALER_KEY Then
                            For k = 0 To evenodel("Keyboards").ChildNodes.Count - 1
                                Dim keyboxnode As XmlNode = evenodel("Keyboards").ChildNodes.Item(k)
                                If CLng(keyboxnode.Name.Substring(1).Replace("-", "")) = key_box_addr Then
                                    Dim keynode As XmlNode = keyboxnode("Keys")
                                    For w = 0 To keynode.ChildNodes.Count - 1
                                        risp = False
                                        Dim nextSiblingNode As XmlNode = Nothing
                                        If Not keynode.ChildNodes.Item(w).NextSibling Is Nothing Then
                                            nextSiblingNode = keynode.ChildNodes.Item(w).NextSibling
                                            risp = True
                                        End If
                                        If CDbl(keynode.ChildNodes.Item(w).Name.Substring(1)) = s Then
                                            keynode.ChildNodes.Item(w).ParentNode.RemoveChild(keynode.ChildNodes.Item(w))
                                            Dim Ki As XmlElement = xmlDocEv6z.CreateElement("K" & s)
                                            Dim Ti As XmlElement = xmlDocEv6z.CreateElement("Type")
                                            Ti.InnerText = "DIALER_KEY"
                                            Ki.AppendChild(Ti)

                                            Dim epe As XmlElement = xmlDocEv6z.CreateElement("EXEC_PACK")
                                            epe = key_list(s).exPACK.write_key_xml(epe, xmlDocEv6z)
                                            Ki.AppendChild(epe)

                                            If risp = False Then
                                                keynode.AppendChild(Ki)
                                            Else
                                                keynode.InsertBefore(Ki, nextSiblingNode)
                                            End If
                                            Exit For
                                        End If
                                    Next
                                End If

                            Next
                        End If
                    Next
                Next

                'Creazione del file impianto EV6Z_*.BLP
                Dim stream As New IO.MemoryStream
                Dim xmlTxtWritert As New XmlTextWriter(stream, System.Text.UTF8Encoding.ASCII)
                ' Saving through an XmlTextWriter with ASCII encoding matches the ASCII step
                ' open_raw_project uses when reading the file back.
                xmlDocEv6z.Save(xmlTxtWritert)
                Dim plainText = System.Text.UTF8Encoding.ASCII.GetString(stream.ToArray)
                IO.File.WriteAllBytes(percorso_impianto, DesCipher.Cripta(CRIPTO_KEY, plainText))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes DAB destinations into the master plant's file. For each used entry whose destination
    ''' contains "GL:", the DAB child at the same position is set to "DEST" followed by the
    ''' destination, so "GL:4" becomes "DESTGL:4". Entries are matched to nodes only by position, so
    ''' the DAB children must follow the order of get_dab_entries.
    ''' </summary>
    Sub save_dab_master()
        Dim list_plants As List(Of plant.tPLANT) = ProjMan.get_plant_list
        Dim impMaster As New plant.tPLANT
        Dim mnemoKey As String
        Dim dest As String
        Dim percorso_impianto = ""
        Dim xmlDocEv6z As XmlDocument
        Dim dabtNode As XmlNode
        For i As Integer = 0 To list_plants.Count - 1
            ' Only the first plant with IsMaster is used. With none, the path stays empty,
            ' File.Exists returns False, and nothing is written.
            If list_plants(i).IsMaster Then
                impMaster = list_plants(i)
                percorso_impianto = impMaster.FullName()
                Exit For
            End If
        Next

        If IO.File.Exists(percorso_impianto) Then
            xmlDocEv6z = open_raw_project(percorso_impianto)
            dabtNode = xmlDocEv6z("BPAUDIOPROJ")("DAB")
            For k = 0 To ProjMan.get_dab_entries().Count - 1
                If ProjMan.get_dab_entries()(k).isUsed = True Then
                    dest = ProjMan.get_dab_entries()(k).get_dest()
                    If dest.Contains("GL:") Then
                        mnemoKey = "DEST" & dest
                        ' An entry whose index is beyond the DAB node count is skipped; no node is
                        ' created for it.
                        If Not dabtNode.ChildNodes(k) Is Nothing Then
                            dabtNode.ChildNodes.Item(k).InnerText = mnemoKey
                        End If
                    End If
                End If
            Next
            'Creazione del file impianto EV6Z_*.BLP
            Dim stream As New IO.MemoryStream
            Dim xmlTxtWritert As New XmlTextWriter(stream, System.Text.UTF8Encoding.ASCII)
            xmlDocEv6z.Save(xmlTxtWritert)
            Dim plainText = System.Text.UTF8Encoding.ASCII.GetString(stream.ToArray)
            IO.File.WriteAllBytes(percorso_impianto, DesCipher.Cripta(CRIPTO_KEY, plainText))
        End If
    End Sub

    ''' <summary>
    ''' For every zone of every plant, decides whether any user group includes that zone. It stores
    ''' the answer as True or False in a ZonaLoop element of the matching slot node in the plant
    ''' file, creating the element when absent. Zone lists come from the plant's zone table keyed by
    ''' plant name, as built by UpdatedZones. The plant file is reopened, edited and re-encrypted
    ''' once per matching zone.
    ''' </summary>
    Sub save_loop_info_zone()
        Dim list_plants As List(Of plant.tPLANT) = ProjMan.get_plant_list
        Dim IdZona As New Hashtable
        Dim zone As New List(Of String)
        Dim listaGruppi() As GroupUtilities.Group = ProjMan.get_user_groups
        Dim loop_in_group As Boolean = False
        Dim members_groups As New List(Of String)
        For j = 0 To list_plants.Count - 1
            Dim percorso_impianto As String = list_plants(j).FullName
            IdZona = list_plants(j).get_zone
            If Not IdZona Is Nothing Then
                ' The zone entry is either a Dictionary of Oid to "bus-name" text, whose values
                ' are taken, or already a list of such strings.
                Dim zoneItem As Object = IdZona.Item(list_plants(j).GetName)
                If TypeOf zoneItem Is Dictionary(Of String, String) Then
                    zone = DirectCast(zoneItem, Dictionary(Of String, String)).Values.ToList()
                Else
                    zone = zoneItem
                End If
                If Not zone Is Nothing Then
                    If zone.Count > 0 Then

                        For k = 0 To zone.Count - 1
                            ' Keeps the part before the first dash, which is the bus address; for
                            ' "0:2:7-Hall" that is "0:2:7".
                            Dim address = zone(k).Split("-")(0) 'bus:zac:id
                            loop_in_group = False

                            If listaGruppi.Count > 0 Then

                                For x = 0 To listaGruppi.Count - 1

                                    members_groups = listaGruppi(x).get_members()
                                    If members_groups.Count > 0 Then
                                        For y = 0 To members_groups.Count - 1
                                            ' Group members are plant/destination strings; only
                                            ' members whose plant part equals this plant's name
                                            ' are compared.
                                            If members_groups(y).Split("/")(0) = list_plants(j).GetName Then
                                                Dim dest_member As String
                                                If members_groups(y).Split("/").Count > 1 Then
                                                    dest_member = members_groups(y).Split("/")(1)
                                                End If
                                                ' The underscore count picks the layout. One
                                                ' underscore maps "Z_4" to "1:1:4", two or more map
                                                ' "Z_2_7" to "1:2:7", and none means the member is
                                                ' not compared.
                                                Dim merZac As Integer = quante_volte(dest_member, "_")
                                                If merZac <> 0 Then
                                                    Dim dest_member_t As String
                                                    If merZac = 1 Then
                                                        Dim slotMemb As String = dest_member.Split("_")(1)
                                                        dest_member_t = "1:1:" & slotMemb
                                                    Else
                                                        Dim slotMemb1 = dest_member.Split("_")(1)
                                                        Dim slotMemb2 = dest_member.Split("_")(2)
                                                        dest_member_t = "1:" & slotMemb1 & ":" & slotMemb2
                                                    End If
                                                    If dest_member_t = address Then
                                                        loop_in_group = True
                                                        Exit For
                                                    End If
                                                End If

                                            End If
                                        Next
                                    End If
                                    ' Once a match is found, the search over the remaining groups
                                    ' stops.
                                    If loop_in_group = True Then
                                        Exit For
                                    End If
                                Next
                            End If


                            ' Field 1 is the bus and field 2 the slot index. Bus "1" means the
                            ' SLU's own slots, and any other bus is looked up among the ECU nodes.
                            Dim bus As String = address.Split(":")(1)
                            Dim VecSlot As String = address.Split(":")(2)

                            If bus = "1" Then
                                If Not IO.File.Exists(percorso_impianto) Then
                                    ' A missing plant file leaves the zone loop for this plant;
                                    ' the remaining plants are still visited.
                                    Exit For
                                End If
                                Dim xmlDocEv6z As XmlDocument = open_raw_project(percorso_impianto)
                                Dim evenodel As XmlNode = xmlDocEv6z("BPAUDIOPROJ")("Architecture")("SLU")
                                For w = 0 To evenodel("Slots").ChildNodes.Count - 1
                                    Dim nodZac As XmlNode = evenodel("Slots").ChildNodes.Item(w)
                                    ' SLU slot nodes are matched only on the third
                                    ' underscore-separated part of their name.
                                    If nodZac.Name.Split("_")(2) = VecSlot Then
                                        If Not nodZac("ZonaLoop") Is Nothing Then
                                            nodZac("ZonaLoop").InnerText = loop_in_group.ToString()
                                        Else
                                            Dim zLp As XmlElement = xmlDocEv6z.CreateElement("ZonaLoop")
                                            zLp.InnerText = loop_in_group.ToString()
                                            nodZac.AppendChild(zLp)
                                        End If
                                        Dim stream As New IO.MemoryStream
                                        Dim xmlTxtWritert As New XmlTextWriter(stream, System.Text.UTF8Encoding.ASCII)
                                        xmlDocEv6z.Save(xmlTxtWritert)
                                        Dim plainText = System.Text.UTF8Encoding.ASCII.GetString(stream.ToArray)
                                        ' The file is rewritten at once, so the next zone's reopen
                                        ' sees this change.
                                        IO.File.WriteAllBytes(percorso_impianto, DesCipher.Cripta(CRIPTO_KEY, plainText))
                                        Exit For
                                    End If
                                Next
                            Else

                                If Not IO.File.Exists(percorso_impianto) Then
                                    Exit For
                                End If
                                Dim xmlDocEv6z As XmlDocument = open_raw_project(percorso_impianto)
                                Dim evenodel As XmlNode = xmlDocEv6z("BPAUDIOPROJ")("Architecture")("ECU")
                                For m = 0 To evenodel.ChildNodes.Count - 1
                                    Dim nodoEcu As XmlNode = evenodel.ChildNodes.Item(m)
                                    For w = 0 To nodoEcu("Slots").ChildNodes.Count - 1
                                        Dim nodZac As XmlNode = nodoEcu("Slots").ChildNodes.Item(w)
                                        ' ECU slot nodes must match both the bus (second name
                                        ' part) and the slot (third part), which tells apart equal
                                        ' slot numbers on different buses.
                                        If nodZac.Name.Split("_")(1) = bus AndAlso nodZac.Name.Split("_")(2) = VecSlot Then
                                            If Not nodZac("ZonaLoop") Is Nothing Then
                                                nodZac("ZonaLoop").InnerText = loop_in_group.ToString()
                                            Else
                                                Dim zLp As XmlElement = xmlDocEv6z.CreateElement("ZonaLoop")
                                                zLp.InnerText = loop_in_group.ToString()
                                                nodZac.AppendChild(zLp)
                                            End If
                                            Dim stream As New IO.MemoryStream
                                            Dim xmlTxtWritert As New XmlTextWriter(stream, System.Text.UTF8Encoding.ASCII)
                                            xmlDocEv6z.Save(xmlTxtWritert)
                                            Dim plainText = System.Text.UTF8Encoding.ASCII.GetString(stream.ToArray)
                                            IO.File.WriteAllBytes(percorso_impianto, DesCipher.Cripta(CRIPTO_KEY, plainText))
                                            Exit For
                                        End If
                                    Next
                                Next

                            End If

                        Next
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Counts occurrences of carattere as the upper bound of the Split result: "A_2_7" splits into
    ''' three parts, giving 2.
    ''' </summary>
    Function quante_volte(stringa As String, carattere As String) As Integer
        Return UBound(Split(stringa, carattere))
    End Function

    ''' <summary>
    ''' Turns every ETH_KEY and CMD_KEY element under SLU/Keyboards in the given plant file into a
    ''' bare K&lt;n&gt; element with Type NONE, keeping its position and number. ALARM_KEY,
    ''' DIALER_KEY and other keys stay as they are. The document is then re-encrypted over the same
    ''' file, and a missing file does nothing.
    ''' </summary>
    Sub reset_master_keyboards(percorso_impianto As String, ByRef impianto As plant.tPLANT)
        If IO.File.Exists(percorso_impianto) Then
            Dim xmlDocEv6z As XmlDocument = open_raw_project(percorso_impianto)
            Dim evenodel As XmlNode = xmlDocEv6z("BPAUDIOPROJ")("Architecture")("SLU")
            Dim risp As Boolean = False
            For j = 0 To evenodel("Keyboards").ChildNodes.Count - 1
                Dim keynode As XmlNode = evenodel("Keyboards").ChildNodes.Item(j)("Keys")
                For w = 0 To keynode.ChildNodes.Count - 1
                    risp = False
                    Dim nextSiblingNode As XmlNode = Nothing
                    If Not keynode.ChildNodes.Item(w).NextSibling Is Nothing Then
                        nextSiblingNode = keynode.ChildNodes.Item(w).NextSibling
                        risp = True
                    End If
                    If keynode.ChildNodes.Item(w).Item("Type").InnerText = "ETH_KEY" Or keynode.ChildNodes.Item(w).Item("Type").InnerText = "CMD_KEY" Then
                        Dim otherValue As String = keynode.ChildNodes.Item(w).Name.Substring(1)
                        ' Replacing in place keeps the child count, so the index-based loop stays
                        ' aligned. The new element's number is copied from the old name, not
                        ' recomputed.
                        keynode.ChildNodes.Item(w).ParentNode.RemoveChild(keynode.ChildNodes.Item(w))
                        Dim Ki As XmlElement = xmlDocEv6z.CreateElement("K" & otherValue)
                        Dim Ti As XmlElement = xmlDocEv6z.CreateElement("Type")
                        Ti.InnerText = "NONE"
                        Ki.AppendChild(Ti)
                        If risp = False Then
                            keynode.AppendChild(Ki)
                        Else
                            keynode.InsertBefore(Ki, nextSiblingNode)
                        End If
                    End If
                Next
            Next
            'Creazione del file impianto EV6Z_*.BLP
            Dim stream As New IO.MemoryStream
            Dim xmlTxtWritert As New XmlTextWriter(stream, System.Text.UTF8Encoding.ASCII)
            xmlDocEv6z.Save(xmlTxtWritert)
            Dim plainText = System.Text.UTF8Encoding.ASCII.GetString(stream.ToArray)
            IO.File.WriteAllBytes(percorso_impianto, DesCipher.Cripta(CRIPTO_KEY, plainText))
        End If
    End Sub

    ''' <summary>
    ''' Sets SLU_LOOP_ID in the SLU/Info node of the plant file to 0, appending the element when it
    ''' is absent. When it exists, the value is written through the seventh child of Info, so that
    ''' element is expected at index 6.
    ''' </summary>
    Sub reset_loop_id(percorso_impianto As String)
        If IO.File.Exists(percorso_impianto) Then
            Dim xmlDocEv6z As XmlDocument = open_raw_project(percorso_impianto)
            Dim evenodel As XmlNode = xmlDocEv6z("BPAUDIOPROJ")("Architecture")("SLU")
            If Not evenodel("Info").SelectSingleNode("SLU_LOOP_ID") Is Nothing Then
                evenodel("Info").ChildNodes.Item(6).InnerText = CStr(0)
            Else
                Dim bl = evenodel("Info")
                Dim cd As XmlElement = xmlDocEv6z.CreateElement("SLU_LOOP_ID")
                cd.InnerText = CStr(0)
                bl.AppendChild(cd)
            End If
            'Creazione del file impianto EV6Z_*.BLP
            Dim stream As New IO.MemoryStream
            Dim xmlTxtWritert As New XmlTextWriter(stream, System.Text.UTF8Encoding.ASCII)
            xmlDocEv6z.Save(xmlTxtWritert)
            Dim plainText = System.Text.UTF8Encoding.ASCII.GetString(stream.ToArray)
            IO.File.WriteAllBytes(percorso_impianto, DesCipher.Cripta(CRIPTO_KEY, plainText))
        End If
    End Sub

    ''' <summary>
    ''' Applies reset_loop_id to the file of each plant in the list, master or not.
    ''' </summary>
    Sub reset_loop_id_master()
        Dim list_plants As List(Of plant.tPLANT) = ProjMan.get_plant_list
        Dim percorso_impianto As String = ""

        For j = 0 To list_plants.Count - 1
            percorso_impianto = list_plants(j).FullName()
            reset_loop_id(percorso_impianto)
        Next
    End Sub
    Friend Function get_allkey_group(uID As Long) As GroupUtilities.Group
        Return myAudio.Groups.get_allkey_group(uID)
    End Function

    ''' <summary>
    ''' Removes from one plant's in-memory binary tables every SRC record whose two-byte field at
    ''' offsets 10-11 is positive, along with the PE and ADDR records those SRC records point to. It
    ''' then zeroes the id in the SLU record and writes the tables to the plant's bin folder through
    ''' ModificaFilesSlave. Each table is a list of byte arrays, one record per element.
    ''' </summary>
    Sub ResetLoopFilesSlave(imp As plant.tPLANT)
        Dim impianto As plant.tPLANT = imp
        Dim filesrc_list As New List(Of Byte())
        Dim filepe_list As New List(Of Byte())
        Dim fileaddr_list As New List(Of Byte())
        Dim filesluList As New List(Of Byte())
        Dim myRecordAddr(1) As Byte
        Dim myRecordSrc(1) As Byte
        Dim myRecordDab(1) As Byte
        Dim risultato_addr As Short = 0
        Dim risultato_src As Short = 0
        Dim temp_rec_addr As Byte()
        Dim lista_id_addr_canc As New List(Of Short)
        Dim lista_id_src_canc As New List(Of Short)
        Dim ListaPeIndexCanc As New List(Of Integer)
        Dim supp As Short = 0

        filesrc_list = impianto.get_file_src
        filepe_list = impianto.get_file_pe
        fileaddr_list = impianto.get_file_addr
        filesluList = impianto.get_file_slu

        'ELIMINO ID LOOP DA TABEL SOURCE E ADDRESS
        If Not filesrc_list Is Nothing AndAlso filesrc_list.Count <> 0 Then
            For i = 0 To filesrc_list.Count - 1
                temp_rec_addr = filesrc_list.Item(i)
                myRecordAddr(0) = temp_rec_addr(10)
                myRecordAddr(1) = temp_rec_addr(11)
                ' BitConverter follows the machine's byte order, so on little-endian hardware
                ' bytes {3,0} read as 3 and mark the record, while {0,0} leaves it.
                If BitConverter.ToInt16(myRecordAddr, 0) > 0 Then
                    ListaPeIndexCanc.Add(i)
                    myRecordSrc(0) = temp_rec_addr(6)
                    myRecordSrc(1) = temp_rec_addr(7)
                    risultato_src = BitConverter.ToInt16(myRecordSrc, 0)
                    lista_id_src_canc.Add(risultato_src)
                    If Not (Convert.ToInt32(temp_rec_addr(8)) = 255 And Convert.ToInt32(temp_rec_addr(9)) = 255) Then
                        myRecordDab(0) = temp_rec_addr(8)
                        myRecordDab(1) = temp_rec_addr(9)
                        risultato_addr = BitConverter.ToInt16(myRecordDab, 0)
                        If Not lista_id_addr_canc.Contains(risultato_addr) Then
                            lista_id_addr_canc.Add(risultato_addr)
                        End If
                    End If
                End If
            Next
        End If
        'ORDINO LE LISTE LISTA_SRC - LISTA_ADD -  LISTA_PE in ordine decrescente
        If ListaPeIndexCanc.Count > 0 Then
            If lista_id_src_canc.Count > 1 Then
                For i As Integer = 0 To lista_id_src_canc.Count - 1
                    Dim i1 As Integer = i + 1
                    For j As Integer = i1 To lista_id_src_canc.Count - 1
                        If lista_id_src_canc(i) < lista_id_src_canc(j) Then
                            supp = lista_id_src_canc(i)
                            lista_id_src_canc(i) = lista_id_src_canc(j)
                            lista_id_src_canc(j) = supp
                        End If
                    Next
                Next
            End If

            If lista_id_addr_canc.Count > 1 Then
                For i As Integer = 0 To lista_id_addr_canc.Count - 1
                    Dim i1 As Integer = i + 1
                    For j As Integer = i1 To lista_id_addr_canc.Count - 1
                        If lista_id_addr_canc(i) < lista_id_addr_canc(j) Then
                            supp = lista_id_addr_canc(i)
                            lista_id_addr_canc(i) = lista_id_addr_canc(j)
                            lista_id_addr_canc(j) = supp
                        End If
                    Next
                Next
            End If

            If ListaPeIndexCanc.Count > 1 Then
                For i As Integer = 0 To ListaPeIndexCanc.Count - 1
                    Dim i1 As Integer = i + 1
                    For j As Integer = i1 To ListaPeIndexCanc.Count - 1
                        If ListaPeIndexCanc(i) < ListaPeIndexCanc(j) Then
                            supp = CShort(ListaPeIndexCanc(i))
                            ListaPeIndexCanc(i) = ListaPeIndexCanc(j)
                            ListaPeIndexCanc(j) = supp
                        End If
                    Next
                Next
            End If


            If filesrc_list.Count > 0 Then
                For i As Integer = 0 To ListaPeIndexCanc.Count - 1
                    ' Indexes outside the list's current range are skipped instead of throwing.
                    If ListaPeIndexCanc(i) <= filesrc_list.Count - 1 And ListaPeIndexCanc(i) >= 0 Then
                        filesrc_list.RemoveAt(ListaPeIndexCanc(i))
                    End If
                Next
            End If

            If filepe_list.Count > 0 Then
                For i As Integer = 0 To lista_id_src_canc.Count - 1
                    ' PE records are removed at the positions given by the collected source ids,
                    ' so each source id is used as a PE record index.
                    If lista_id_src_canc(i) <= filepe_list.Count - 1 And lista_id_src_canc(i) >= 0 Then
                        filepe_list.RemoveAt(lista_id_src_canc(i))
                    End If
                Next
            End If

            If fileaddr_list.Count > 0 Then
                For i As Integer = 0 To lista_id_addr_canc.Count - 1
                    If lista_id_addr_canc(i) <= fileaddr_list.Count - 1 And lista_id_addr_canc(i) >= 0 Then
                        fileaddr_list.RemoveAt(lista_id_addr_canc(i))
                    End If
                Next
            End If
        End If
        'LI RIMETTO NELL'IMPIANTO files src - addr - pe
        impianto.set_file_pe(filepe_list)
        impianto.set_file_addr(fileaddr_list)
        impianto.set_file_src(filesrc_list)

        'ELIMINO LOOP DA TABELL SLU
        If Not filesluList Is Nothing AndAlso filesluList.Count > 0 Then
            ' The SLU record gets bytes 6-9 from create_id_slu(0), which are four zero bytes, and
            ' is then moved from the front to the end of the list. With a single record, its
            ' position does not change.
            Dim slu_rec As Byte() = filesluList(0)
            Dim slu_id As Byte() = create_id_slu(0)
            slu_rec(6) = slu_id(0)
            slu_rec(7) = slu_id(1)
            slu_rec(8) = slu_id(2)
            slu_rec(9) = slu_id(3)
            Dim temp_rec As Byte() = slu_rec
            filesluList.RemoveAt(0)
            filesluList.Add(temp_rec)
            impianto.set_file_slu(filesluList)
            impianto.set_slu_id(0)
            ' Writes only this plant's tables, under GetPathName()\bin, whereas ResetLoopFiles
            ' writes every plant's tables.
            ModificaFilesSlave(impianto.GetPathName(), impianto)
        End If
    End Sub

    ''' <summary>
    ''' Runs the same SRC/PE/ADDR cleanup as ResetLoopFilesSlave for every plant, also handles the
    ''' DAB table, and zeroes each plant's SLU id. It stores the list back with set_plant_list and
    ''' finally writes all plants' tables with ScriviStruttureInBinari. The working lists are
    ''' cleared at the start of each plant so that marks do not carry over between plants.
    ''' </summary>
    Public Sub ResetLoopFiles()
        Dim lista_imp As List(Of plant.tPLANT) = ProjMan.get_plant_list
        Dim impSlave As New plant.tPLANT
        Dim filesrc_list As New List(Of Byte())
        Dim filepe_list As New List(Of Byte())
        Dim fileaddr_list As New List(Of Byte())
        Dim fileslu_list As New List(Of Byte())
        Dim filedabtabl_list As New List(Of Byte())
        Dim myRecordAddr(1) As Byte
        Dim myRecordSrc(1) As Byte
        Dim myRecordDab(1) As Byte
        Dim risultato_addr As Short = 0
        Dim risultato_src As Short = 0
        Dim temp_rec_addr As Byte()
        Dim temp_rec_dab As Byte()
        Dim lista_id_addr_canc As New List(Of Short)
        Dim lista_id_src_canc As New List(Of Short)
        Dim ListaPeIndexCanc As New List(Of Integer)
        Dim ListaDabIndexCanc As New List(Of Integer)
        Dim supp As Short = 0
        Dim myidLoop(1) As Byte
        ' Tail of the replacement DAB record: appending {255, 255} to the two zero bytes of
        ' myidLoop gives {0, 0, 255, 255}.
        Dim myAddressLoop() As Byte = {255, 255}
        For j = 0 To lista_imp.Count - 1
            impSlave = lista_imp.Item(j)
            lista_id_src_canc.Clear()
            lista_id_addr_canc.Clear()
            ListaPeIndexCanc.Clear()
            ListaDabIndexCanc.Clear()
            risultato_addr = 0
            risultato_src = 0

            filesrc_list = impSlave.get_file_src
            filepe_list = impSlave.get_file_pe
            fileaddr_list = impSlave.get_file_addr
            filedabtabl_list = impSlave.get_file_dab
            fileslu_list = impSlave.get_file_slu

            'ELIMINO ID LOOP DA TABEL SOURCE E ADDRESS
            For i = 0 To filesrc_list.Count - 1
                temp_rec_addr = filesrc_list.Item(i)
                myRecordAddr(0) = temp_rec_addr(10)
                myRecordAddr(1) = temp_rec_addr(11)
                If BitConverter.ToInt16(myRecordAddr, 0) > 0 Then
                    ListaPeIndexCanc.Add(i)
                    myRecordSrc(0) = temp_rec_addr(6)
                    myRecordSrc(1) = temp_rec_addr(7)
                    risultato_src = BitConverter.ToInt16(myRecordSrc, 0)
                    lista_id_src_canc.Add(risultato_src)
                    If Not (Convert.ToInt32(temp_rec_addr(8)) = 255 And Convert.ToInt32(temp_rec_addr(9)) = 255) Then
                        myRecordDab(0) = temp_rec_addr(8)
                        myRecordDab(1) = temp_rec_addr(9)
                        risultato_addr = BitConverter.ToInt16(myRecordDab, 0)
                        If Not lista_id_addr_canc.Contains(risultato_addr) Then
                            lista_id_addr_canc.Add(risultato_addr)
                        End If
                    End If
                End If
            Next

            'ELIMINO ID LOOP DA TABELLA DAB
            For i = 0 To filedabtabl_list.Count - 1
                temp_rec_dab = filedabtabl_list.Item(i)
                myRecordAddr(0) = temp_rec_dab(0)
                myRecordAddr(1) = temp_rec_dab(1)
                If BitConverter.ToInt16(myRecordAddr, 0) > 0 Then
                    ListaDabIndexCanc.Add(i)
                    If Not (Convert.ToInt32(temp_rec_dab(2)) = 255 And Convert.ToInt32(temp_rec_dab(3)) = 255) Then
                        myRecordDab(0) = temp_rec_dab(2)
                        myRecordDab(1) = temp_rec_dab(3)
                        risultato_addr = BitConverter.ToInt16(myRecordDab, 0)
                        If Not lista_id_addr_canc.Contains(risultato_addr) Then
                            lista_id_addr_canc.Add(risultato_addr)
                        End If
                    End If
                End If
            Next

            'ORDINO LE LISTE LISTA_SRC - LISTA_ADD -  LISTA_PE in ordine decrescente
            If ListaPeIndexCanc.Count > 0 Or ListaDabIndexCanc.Count > 0 Then

                If lista_id_src_canc.Count > 1 Then
                    For i As Integer = 0 To lista_id_src_canc.Count - 1
                        Dim i1 As Integer = i + 1
                        For j1 As Integer = i1 To lista_id_src_canc.Count - 1
                            If lista_id_src_canc(i) < lista_id_src_canc(j1) Then
                                supp = lista_id_src_canc(i)
                                lista_id_src_canc(i) = lista_id_src_canc(j1)
                                lista_id_src_canc(j1) = supp
                            End If
                        Next
                    Next
                End If

                If lista_id_addr_canc.Count > 1 Then
                    For i As Integer = 0 To lista_id_addr_canc.Count - 1
                        Dim i1 As Integer = i + 1
                        For j1 As Integer = i1 To lista_id_addr_canc.Count - 1
                            If lista_id_addr_canc(i) < lista_id_addr_canc(j1) Then
                                supp = lista_id_addr_canc(i)
                                lista_id_addr_canc(i) = lista_id_addr_canc(j1)
                                lista_id_addr_canc(j1) = supp
                            End If
                        Next
                    Next
                End If

                If ListaPeIndexCanc.Count > 1 Then
                    For i As Integer = 0 To ListaPeIndexCanc.Count - 1
                        Dim i1 As Integer = i + 1
                        For j1 As Integer = i1 To ListaPeIndexCanc.Count - 1
                            If ListaPeIndexCanc(i) < ListaPeIndexCanc(j1) Then
                                supp = CShort(ListaPeIndexCanc(i))
                                ListaPeIndexCanc(i) = ListaPeIndexCanc(j1)
                                ListaPeIndexCanc(j1) = supp
                            End If
                        Next
                    Next
                End If

                If ListaDabIndexCanc.Count > 1 Then
                    For i As Integer = 0 To ListaDabIndexCanc.Count - 1
                        Dim i1 As Integer = i + 1
                        For j1 As Integer = i1 To ListaDabIndexCanc.Count - 1
                            If ListaDabIndexCanc(i) < ListaDabIndexCanc(j1) Then
                                supp = CShort(ListaDabIndexCanc(i))
                                ListaDabIndexCanc(i) = ListaDabIndexCanc(j1)
                                ListaDabIndexCanc(j1) = supp
                            End If
                        Next
                    Next
                End If

                If filesrc_list.Count > 0 Then
                    For i As Integer = 0 To ListaPeIndexCanc.Count - 1
                        If ListaPeIndexCanc(i) <= filesrc_list.Count - 1 And ListaPeIndexCanc(i) >= 0 Then
                            filesrc_list.RemoveAt(ListaPeIndexCanc(i))
                        End If
                    Next
                End If

                If filepe_list.Count > 0 Then
                    For i As Integer = 0 To lista_id_src_canc.Count - 1
                        If lista_id_src_canc(i) <= filepe_list.Count - 1 And lista_id_src_canc(i) >= 0 Then
                            filepe_list.RemoveAt(lista_id_src_canc(i))
                        End If
                    Next
                End If

                If fileaddr_list.Count > 0 Then
                    For i As Integer = 0 To lista_id_addr_canc.Count - 1
                        If lista_id_addr_canc(i) <= fileaddr_list.Count - 1 And lista_id_addr_canc(i) >= 0 Then
                            fileaddr_list.RemoveAt(lista_id_addr_canc(i))
                        End If
                    Next
                End If

                ' DAB records are overwritten rather than removed, so the DAB table keeps its
                ' length and positions. ArrayConcat builds a fresh array for each record.
                For i As Integer = 0 To ListaDabIndexCanc.Count - 1
                    filedabtabl_list(ListaDabIndexCanc(i)) = ArrayConcat(myidLoop, myAddressLoop)
                Next

            End If

            'LI RIMETTO NELL'IMPIANTO files src - addr - pe
            impSlave.set_file_pe(filepe_list)
            impSlave.set_file_addr(fileaddr_list)
            impSlave.set_file_src(filesrc_list)
            impSlave.set_file_dab(filedabtabl_list)

            'ELIMINO LOOP DA TABEL SLU
            Dim temp_reco As Byte()
            Dim temp_rec_id As Byte()
            ' Item(0) is read without a count check, so every plant needs at least one SLU record
            ' at this point.
            temp_reco = fileslu_list.Item(0)
            temp_rec_id = create_id_slu(0)
            temp_reco(6) = temp_rec_id(0)
            temp_reco(7) = temp_rec_id(1)
            temp_reco(8) = temp_rec_id(2)
            temp_reco(9) = temp_rec_id(3)
            fileslu_list.RemoveAt(0)
            fileslu_list.Add(temp_reco)
            impSlave.set_file_slu(fileslu_list)
            impSlave.set_slu_id(0)
            lista_imp.Item(j) = impSlave
            ' Stores the list back after each plant, so the model holds the edited tables before
            ' any binary file is written.
            ProjMan.set_plant_list(lista_imp)
        Next
        ' Writes the PE, ADDR, SRC and SLU tables of all plants once, after every plant has been
        ' processed.
        ScriviStruttureInBinari()
    End Sub

    ''' <summary>
    ''' Same edit as reset_loop_id, but with the given idloop value; the file is opened through
    ''' ProjMan rather than this instance.
    ''' </summary>
    Sub aggiorna_loop_id_slu(path_impianto As String, idloop As Integer)
        If IO.File.Exists(path_impianto) Then
            Dim xmlDocEv6z As XmlDocument = ProjMan.open_raw_project(path_impianto)
            Dim evenodel As XmlNode = xmlDocEv6z("BPAUDIOPROJ")("Architecture")("SLU")
            If Not evenodel("Info").SelectSingleNode("SLU_LOOP_ID") Is Nothing Then
                evenodel("Info").ChildNodes.Item(6).InnerText = CStr(idloop)
            Else
                Dim bl = evenodel("Info")
                Dim cd As XmlElement = xmlDocEv6z.CreateElement("SLU_LOOP_ID")
                cd.InnerText = CStr(idloop)
                bl.AppendChild(cd)
            End If
            'Creazione del file impianto EV6Z_*.BLP
            Dim stream As New IO.MemoryStream
            Dim xmlTxtWritert As New XmlTextWriter(stream, System.Text.UTF8Encoding.ASCII)
            xmlDocEv6z.Save(xmlTxtWritert)
            Dim plainText = System.Text.UTF8Encoding.ASCII.GetString(stream.ToArray)
            IO.File.WriteAllBytes(path_impianto, DesCipher.Cripta(CRIPTO_KEY, plainText))
        End If
    End Sub

    ''' <summary>
    ''' Concatenates each table's records in list order into one byte array and writes it to
    ''' tabPE.bin, tabADDR.bin, tabSRC.bin or tabSLU.bin under &lt;nome_cartella&gt;\bin. A table
    ''' with no records leaves its existing file untouched rather than emptying it. WriteAllBytes
    ''' fails if the bin folder is missing; SetupFolderProject creates it for the project folder.
    ''' </summary>
    Public Sub ModificaFilesSlave(nome_cartella As String, imp As plant.tPLANT)
        Dim file_src_list = imp.get_file_src
        Dim file_pe_list = imp.get_file_pe
        Dim file_addr_list = imp.get_file_addr
        Dim file_slu_list = imp.get_file_slu
        Dim numByteArr() As Byte
        Dim file_pe_array As Byte() = {}
        Dim file_addr_array As Byte() = {}
        Dim file_src_array As Byte() = {}
        Dim file_slu_array As Byte() = {}
        Dim pathPE As String = nome_cartella & "\bin\tabPE.bin"
        Dim pathADDR As String = nome_cartella & "\bin\tabADDR.bin"
        Dim pathSRC As String = nome_cartella & "\bin\tabSRC.bin"
        Dim pathSLU As String = nome_cartella & "\bin\tabSLU.bin"
        If file_pe_list.Count > 0 Then
            For i As Integer = 0 To file_pe_list.Count - 1
                numByteArr = file_pe_list(i)
                file_pe_array = ArrayConcat(file_pe_array, numByteArr)
            Next
            IO.File.WriteAllBytes(pathPE, file_pe_array)
        End If

        If file_addr_list.Count > 0 Then
            For i As Integer = 0 To file_addr_list.Count - 1
                numByteArr = file_addr_list(i)
                file_addr_array = ArrayConcat(file_addr_array, numByteArr)
            Next
            IO.File.WriteAllBytes(pathADDR, file_addr_array)
        End If

        If file_src_list.Count > 0 Then
            For i As Integer = 0 To file_src_list.Count - 1
                numByteArr = file_src_list(i)
                file_src_array = ArrayConcat(file_src_array, numByteArr)
            Next
            IO.File.WriteAllBytes(pathSRC, file_src_array)
        End If

        If file_slu_list.Count > 0 Then
            For i As Integer = 0 To file_slu_list.Count - 1
                numByteArr = file_slu_list(i)
                file_slu_array = ArrayConcat(file_slu_array, numByteArr)
            Next
            IO.File.WriteAllBytes(pathSLU, file_slu_array)
        End If
    End Sub


    ''' <summary>
    ''' Same serialisation as ModificaFilesSlave, done for every plant using each plant's
    ''' GetPathName. The byte buffers are fresh for each plant, so one plant's records never end up
    ''' in another plant's file.
    ''' </summary>
    Sub ScriviStruttureInBinari()
        Dim lista_imp As List(Of plant.tPLANT) = ProjMan.get_plant_list
        For j = 0 To lista_imp.Count - 1
            Dim file_pe_array As Byte() = {}
            Dim file_addr_array As Byte() = {}
            Dim file_src_array As Byte() = {}
            Dim file_slu_array As Byte() = {}
            Dim numByteArr() As Byte
            Dim file_src_list As List(Of Byte()) = lista_imp.Item(j).get_file_src
            Dim file_pe_list As List(Of Byte()) = lista_imp.Item(j).get_file_pe
            Dim file_addr_list As List(Of Byte()) = lista_imp.Item(j).get_file_addr
            Dim file_slu_list As List(Of Byte()) = lista_imp.Item(j).get_file_slu

            Dim path As String = lista_imp.Item(j).GetPathName
            Dim pathPE As String = path & "\bin\tabPE.bin"
            Dim pathADDR As String = path & "\bin\tabADDR.bin"
            Dim pathSRC As String = path & "\bin\tabSRC.bin"
            Dim pathSLU As String = path & "\bin\tabSLU.bin"

            If file_pe_list.Count > 0 Then
                For i As Integer = 0 To file_pe_list.Count - 1
                    numByteArr = file_pe_list.Item(i)
                    file_pe_array = ArrayConcat(file_pe_array, numByteArr)
                Next
                IO.File.WriteAllBytes(pathPE, file_pe_array)
            End If

            If file_addr_list.Count > 0 Then
                For i As Integer = 0 To file_addr_list.Count - 1
                    numByteArr = file_addr_list.Item(i)
                    file_addr_array = ArrayConcat(file_addr_array, numByteArr)
                Next
                IO.File.WriteAllBytes(pathADDR, file_addr_array)
            End If


            If file_src_list.Count > 0 Then

                For i As Integer = 0 To file_src_list.Count - 1
                    numByteArr = file_src_list.Item(i)
                    file_src_array = ArrayConcat(file_src_array, numByteArr)
                Next
                IO.File.WriteAllBytes(pathSRC, file_src_array)
            End If

            If file_slu_list.Count > 0 Then

                For i As Integer = 0 To file_slu_list.Count - 1
                    numByteArr = file_slu_list.Item(i)
                    file_slu_array = ArrayConcat(file_slu_array, numByteArr)
                Next
                IO.File.WriteAllBytes(pathSLU, file_slu_array)
            End If

        Next
    End Sub

    ''' <summary>
    ''' Returns x followed by y. ReDim Preserve allocates a new, longer array holding x's bytes, and
    ''' y is copied after them, so {1,2} and {3} give {1,2,3}. The caller's first array is left
    ''' unchanged because the resized array is new, and two empty inputs give an empty array.
    ''' </summary>
    Public Function ArrayConcat(ByVal x As Byte(), ByVal y As Byte()) As Byte()
        Dim baseLength As Integer = x.Length
        ReDim Preserve x(baseLength + y.Length - 1)
        y.CopyTo(x, baseLength)
        Return x
    End Function

    ''' <summary>
    ''' Returns the four bytes of indice in the reverse of BitConverter's order, which is big-endian
    ''' on little-endian hardware; 258 gives {0,0,1,2} there.
    ''' </summary>
    Public Function create_id_slu(indice As Integer) As Byte()
        Dim bytes() As Byte = BitConverter.GetBytes(indice)
        Array.Reverse(bytes)
        Return bytes
    End Function
    Public Function get_plant_count() As Integer
        Return myAudio.get_plant_count
    End Function
    Public Function get_plant_list() As List(Of plant.tPLANT)
        Return myAudio.get_plant_list
    End Function
    Public Sub set_plant_list(ByRef l As List(Of plant.tPLANT))
        myAudio.set_plant_list(l)
    End Sub
    Public Function get_deleted_plant_list() As List(Of plant.tPLANT)
        Return myAudio.get_deleted_plant_list
    End Function
    ''' <summary>
    ''' Appends straight to myAudio.DELETED, the collection get_deleted_plant_list reads through
    ''' myAudio.
    ''' </summary>
    Public Sub add_deleted_plant(imp As plant.tPLANT)

        myAudio.DELETED.Add(imp)
    End Sub
    Public Sub add_plant(_plant As plant.tPLANT)
        myAudio.add_plant(_plant)
    End Sub

    Public Sub remove_plant(ByRef _plant As plant.tPLANT)
        myAudio.remove_plant(_plant)
    End Sub
    Public Function get_indice_impianto(_plant As plant.tPLANT)
        Return myAudio.get_indice_impianto(_plant)
    End Function

    Public Sub UpdateKeyboard(_kbd As Keyboards.Keyboard, plantId As Integer)
        myAudio.UpdateKeyboard(_kbd, plantId)
    End Sub
    Public Sub UpdateEcu(ecu As EcuModule.Ecu, plantId As Integer)
        myAudio.get_plant(plantId).UpdateEcu(ecu)
    End Sub
    Public Sub update_slu_proj(_sluconf As SluDevice.SluRecord, plant As plant.tPLANT)
        myAudio.set_slu(_sluconf, plant)
    End Sub

    Public Sub update_positions(plantpos As List(Of Integer()))
        myAudio.update_positions(plantpos)
    End Sub
    Public Function get_plant(id As Integer) As plant.tPLANT
        Return myAudio.get_plant(id)
    End Function

    ''' <summary>
    ''' Derives the project folder from a file (its containing folder) or from a folder (itself),
    ''' and rejects any other FileSystemInfo. It then sets projectDIR, projectFILE and the opt, bin
    ''' and tmp folders, creating missing ones. The embedded optional component is written into opt
    ''' before the model is initialised and group existence is set up, so both run with the folder
    ''' layout already in place.
    ''' </summary>
    Sub SetupFolderProject(fINFO As IO.FileSystemInfo)
        Dim baseDirectoryPath As String = String.Empty

        If TypeOf fINFO Is IO.FileInfo Then
            baseDirectoryPath = DirectCast(fINFO, IO.FileInfo).DirectoryName
        ElseIf TypeOf fINFO Is IO.DirectoryInfo Then
            baseDirectoryPath = DirectCast(fINFO, IO.DirectoryInfo).FullName
        Else
            Throw New InvalidOperationException("Invalid project information provided.")
        End If

        ' Create the base directory if it doesn't exist
        If Not IO.Directory.Exists(baseDirectoryPath) Then
            IO.Directory.CreateDirectory(baseDirectoryPath)
            Console.WriteLine("Created base directory: " & baseDirectoryPath)
        End If

        ' Set up project directories
        projectDIR = New IO.DirectoryInfo(baseDirectoryPath)
        Console.WriteLine("Project folder path: " & baseDirectoryPath)
        ' A .bpp or .blp path is kept as the project file; anything else becomes
        ' <folder>\<name>.blp, so a folder named "Site" yields Site.blp inside it.
        If fINFO.FullName.EndsWith(".bpp") Or fINFO.FullName.EndsWith(".blp") Then
            projectFILE = New IO.FileInfo(fINFO.FullName)
        Else
            projectFILE = New IO.FileInfo(IO.Path.Combine(baseDirectoryPath, fINFO.Name + ".blp"))
        End If

        ' The opt, bin and tmp folders always sit directly under the project folder.
        optDIR = New IO.DirectoryInfo(IO.Path.Combine(baseDirectoryPath, "opt"))
        binDIR = New IO.DirectoryInfo(IO.Path.Combine(baseDirectoryPath, "bin"))
        tmpDIR = New IO.DirectoryInfo(IO.Path.Combine(baseDirectoryPath, "tmp"))
        Dim repoSloPath As String = ""

        ' Directories are found inside the project folder
        If projectFILE.ToString.EndsWith(".blp") And IO.Directory.Exists(repoSloPath) Then
            repoSLUInfo = New IO.DirectoryInfo(repoSloPath)

        Else
            ' repoSLUInfo is assigned here only when a MESSAGES subfolder exists; otherwise this
            ' method does not touch it.
            repoSloPath = IO.Path.Combine({baseDirectoryPath & "\MESSAGES\"})
            If IO.Directory.Exists(repoSloPath) Then
                repoSLUInfo = New IO.DirectoryInfo(repoSloPath)
            End If

        End If


        Console.WriteLine("Temporary directory path (inside project folder): " & tmpDIR.FullName)
        ' Failure to create tmp is only logged, while failures creating opt or bin below propagate
        ' to the caller.
        Try
            If Not tmpDIR.Exists Then
                tmpDIR.Create()
                Console.WriteLine("Created temporary directory inside project folder: " & tmpDIR.FullName)
            End If
        Catch ex As Exception
            Console.WriteLine("Error creating tmpDIR: " & ex.Message)
        End Try

        If Not optDIR.Exists Then
            optDIR.Create()
            Console.WriteLine("Created directory: " & optDIR.FullName)
        End If
        If Not binDIR.Exists Then
            binDIR.Create()
            Console.WriteLine("Created directory: " & binDIR.FullName)
        End If

        copy_optional_components()

        myAudio.init_system()
        myAudio.InitAllGroupExists()
    End Sub

    Public Sub copy_optional_components()
        ' Overwrites opt\CMD6_CMDD.dot with the embedded resource on every call; optDIR must
        ' already be set, as SetupFolderProject does.
        IO.File.WriteAllBytes(IO.Path.Combine(optDIR.FullName, "CMD6_CMDD.dot"), My.Resources.Finestre_CM6Z_SA_CMD_SA)
    End Sub

    Public Sub get_project_info(ByRef _info As ProjectInfoModule.tINFO)
        myAudio.get_info(_info)
    End Sub
    ''' <summary>
    ''' Fills a fresh tINFO through myAudio.get_info and returns it, for callers that do not pass
    ''' one ByRef.
    ''' </summary>
    Public Function get_project_info() As ProjectInfoModule.tINFO
        Dim _info As New ProjectInfoModule.tINFO
        myAudio.get_info(_info)
        Return _info
    End Function

    ''' <summary>
    ''' Same address parsing as get_mml_by_address: bus 1 reads the SLU's ZAC at the index, and
    ''' other buses read Ecus(bus - 2).
    ''' </summary>
    Public Function get_zac(address As String) As ZacModule.ZacZone
        Dim indice_id As Integer = CInt(Val(address.Split(":")(2)))
        Dim bus As Integer = CInt(Val(address.Split(":")(1)))
        If bus = "1" Then
            Return myAudio.Matrix.get_zac(indice_id)
        Else
            Return myAudio.Ecus(bus - 2).get_zac(indice_id)
        End If
    End Function
    'GESTIONE LISTA GRUPPI==============================================================================================
    Public Function get_user_groups() As GroupUtilities.Group()
        Return myAudio.Groups.get_user_groups()
    End Function

    Public Function get_user_group(key As String) As GroupUtilities.Group

        Return myAudio.Groups.get_user_group(key)
    End Function

    Function updatALLGroup(group As GroupUtilities.Group)
        myAudio.Groups.updatALLGroup(group)
    End Function

    Public Sub update_user_group_proj(_grp As GroupUtilities.Group)

        myAudio.Groups.set_user_group(_grp)
    End Sub

    Public Sub remove_user_group(group As GroupUtilities.Group)
        myAudio.Groups.del_user_group(group.fakebus)
    End Sub

    Public Function get_new_user_group_address() As String

        Return myAudio.Groups.get_new_address()

    End Function

    Public Sub add_user_group(_grp As GroupUtilities.Group)
        myAudio.Groups.add_user_group(_grp)
    End Sub

    Public Sub clear_user_group()
        myAudio.Groups.Clear_all_groups()

    End Sub
    Public Sub addNote_grp(note As String)
        myAudio.Groups.addNote(note)
    End Sub

    Public Function getNoteGroup() As String
        Return myAudio.Groups.getNote()
    End Function

    ''' <summary>
    ''' Decodes the stored password with decPWD on each call; the stored form is never returned.
    ''' </summary>
    Public Function password() As String
        Return decPWD(myAudio.INFO.Password)
    End Function
    Public Function has_password() As Boolean
        ' Dashes are stripped before the empty test, so a stored value made only of dashes, such
        ' as "--", counts as no password.
        If String.IsNullOrEmpty(myAudio.INFO.Password.Replace("-", "")) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' The load_plant_* methods share one pattern: a missing file is silently skipped; otherwise
    ''' the decrypted plant document goes to the matching myAudio loader together with the ByRef
    ''' plant.
    ''' </summary>
    Public Sub load_plant_zones(Filename As String, ByRef impianto As plant.tPLANT)
        If IO.File.Exists(Filename) Then
            Dim xmlDocEv6z As XmlDocument = open_raw_project(Filename)
            myAudio.ZoneLoad(xmlDocEv6z, impianto)
        End If
    End Sub
    Public Sub load_plant_kbds(Filename As String, ByRef impianto As plant.tPLANT)
        If IO.File.Exists(Filename) Then
            Dim xmlDocEv6z As XmlDocument = open_raw_project(Filename)
            myAudio.keyboardLoad(xmlDocEv6z, impianto)
        End If
    End Sub

    ''' <summary>
    ''' Returns an empty list rather than Nothing when the file is absent.
    ''' </summary>
    Public Function load_plant_dabs(Filename As String, ByRef impianto As plant.tPLANT, Optional isOpen As Boolean = True, Optional importedGroups As List(Of GroupUtilities.Group) = Nothing, Optional importedPlant As plant.tPLANT = Nothing, Optional IsBPP As Boolean = False) As List(Of Selection.tDABENTRY)
        If IO.File.Exists(Filename) Then
            Dim xmlDocEv6z As XmlDocument = open_raw_project(Filename)
            Return myAudio.addressBookLoad(xmlDocEv6z, impianto, isOpen, importedGroups, importedPlant, IsBPP)
        End If
        Return New List(Of Selection.tDABENTRY)
    End Function


    Public Sub load_plant_sd(Filename As String, ByRef impianto As plant.tPLANT, Optional Load As Boolean = False)
        If IO.File.Exists(Filename) Then
            Dim xmlDocEv6z As XmlDocument = open_raw_project(Filename)
            ' Load=True selects the sdLoad call with its third argument set; otherwise the
            ' two-argument call runs.
            If Load Then
                myAudio.sdLoad(xmlDocEv6z, impianto, True)
            Else
                myAudio.sdLoad(xmlDocEv6z, impianto)
            End If
        End If
    End Sub

    Public Sub load_plant_loop_id(Filename As String, ByRef impianto As plant.tPLANT)
        If IO.File.Exists(Filename) Then
            Dim xmlDocEv6z As XmlDocument = open_raw_project(Filename)
            myAudio.sluLoopIdLoad(xmlDocEv6z, impianto)
        End If
    End Sub

    Public Sub delete_loop_dab_master(Filename As String)
        If IO.File.Exists(Filename) Then
            Dim xmlDocEv6z As XmlDocument = open_raw_project(Filename)
            myAudio.reset_master_dab(xmlDocEv6z)
        End If
    End Sub

    Public Sub load_plant_slu(Filename As String, ByRef impianto As plant.tPLANT)
        If IO.File.Exists(Filename) Then
            Dim xmlDocEv6z As XmlDocument = open_raw_project(Filename)
            myAudio.Ev6zLoad(xmlDocEv6z, impianto)
        End If
    End Sub

    Public Sub load_plant_ecu(Filename As String, ByRef impianto As plant.tPLANT)
        If IO.File.Exists(Filename) Then
            Dim xmlDocEv6z As XmlDocument = open_raw_project(Filename)
            myAudio.Ev8zLoad(xmlDocEv6z, impianto)
        End If
    End Sub

    Public Function get_zac(address As String, impianto As plant.tPLANT) As String
        Return myAudio.get_zac(address, impianto)
    End Function

    Public Function get_ecu(id As Integer) As EcuModule.Ecu
        Return myAudio.get_ecu(id)
    End Function


    ''' <summary>
    ''' Picks the device kind from the last character: an Oid ending in "0" is looked up as a
    ''' keyboard, any other as a ZAC. If that gives an empty name, the MIU lookup and then the SLU
    ''' lookup are tried, so "2:1:10" tries keyboard, then MIU, then SLU. An empty oid returns an
    ''' empty string.
    ''' </summary>
    Public Function GetDeviceNameByOid(oid As String) As String
        If String.IsNullOrEmpty(oid) Then Return ""

        Dim deviceName As String
        If oid.EndsWith("0") Then
            ' Assume it's a keyboard
            deviceName = myAudio.GetKbdByOid(oid).name


        Else
            ' Assume it's a ZAC
            deviceName = myAudio.GetZacByOid(oid).name

        End If

        If String.IsNullOrEmpty(deviceName) Then
            deviceName = myAudio.GetMiuByOid(oid).name
        End If

        If String.IsNullOrEmpty(deviceName) Then
            deviceName = myAudio.GetSluByOid(oid).name
        End If

        Return deviceName
    End Function
    ''' <summary>
    ''' Bus 1 asks myAudio for the SLU ZAC by index text. Other buses search the plant's ZACs for
    ''' one whose bus string has the same bus and index fields, returning Nothing if none matches.
    ''' </summary>
    Public Function get_zacObj(address As String, impianto As plant.tPLANT) As ZacModule.ZacZone
        Dim indice_id As Integer = CInt(Val(address.Split(":")(2)))
        Dim bus As Integer = CInt(Val(address.Split(":")(1)))
        If bus = "1" Then
            Return myAudio.get_zacObj(CStr(indice_id), impianto)
        Else
            Return impianto.get_all_zacs.FirstOrDefault(Function(x) CInt(Val(x.bus.Split(":")(1))) = bus AndAlso CInt(Val(x.bus.Split(":")(2))) = indice_id)
        End If
    End Function

    ''' <summary>
    ''' The first Oid field is the owning plant id, so "3:2:5" searches plant 3's ZACs for an exact
    ''' Oid match; no match gives Nothing.
    ''' </summary>
    Public Function GetZacByOid(oid As String) As ZacModule.ZacZone
        Dim ownerPlantId As List(Of String) = oid.Split(":").ToList
        Return ProjMan.get_plant(ownerPlantId(0)).get_all_zacs.FirstOrDefault(Function(x) x.Oid = oid)
    End Function
    ''' <summary>
    ''' Finds the MML whose slotZac is the given ZAC Oid, searching the plant named by the Oid's
    ''' first field.
    ''' </summary>
    Public Function GetMmlByZacOid(oid As String) As MmlModule.MmlBus
        Dim ownerPlantId As List(Of String) = oid.Split(":").ToList
        Return ProjMan.get_plant(ownerPlantId(0)).get_all_mmls.FirstOrDefault(Function(x) x.slotZac = oid)
    End Function


    ''' <summary>
    ''' Same plant selection as GetMmlByZacOid, but matches on the MML's own Oid.
    ''' </summary>
    Public Function GetMmlByMmlOid(oid As String) As MmlModule.MmlBus
        Dim ownerPlantId As List(Of String) = oid.Split(":").ToList
        Return ProjMan.get_plant(ownerPlantId(0)).get_all_mmls.FirstOrDefault(Function(x) x.Oid = oid)
    End Function

    ''' <summary>
    ''' Rebuilds the address as an Oid by swapping its first field for the plant's Id: "0:2:5" for
    ''' plant 3 becomes "3:2:5", which GetMmlByOid then resolves.
    ''' </summary>
    Public Function get_mmlObj(address As String, impianto As plant.tPLANT) As MmlModule.MmlBus

        ' Split the address into parts and convert them to integers
        Dim indice_id As Integer = CInt(Val(address.Split(":")(2)))
        Dim bus As Integer = CInt(Val(address.Split(":")(1)))
        Dim addressParts As String() = address.Split(":"c)

        ' Replace the 1st item with impianto.Id.ToString
        Dim updatedOid As String = String.Join(":", {impianto.Id.ToString()}.Concat(addressParts.Skip(1)))
        Return myAudio.GetMmlByOid(updatedOid)


    End Function
    Public Function get_plant_from_name(nome As String) As plant.tPLANT
        Return myAudio.get_plant_from_name(nome)
    End Function

    Public Function get_kbd(id As Long, impianto As plant.tPLANT) As Keyboards.Keyboard
        Return myAudio.get_kbd(id, impianto)
    End Function
    ''' <summary>
    ''' Matches keyboards by get_busid against bus and returns the first hit. With no match, a new
    ''' empty Keyboard is returned rather than Nothing, so callers cannot detect absence by testing
    ''' for Nothing.
    ''' </summary>
    Public Function get_kbdByOid(bus As String, impianto As plant.tPLANT) As Keyboards.Keyboard
        Dim tas As New Keyboards.Keyboard
        Dim tastL As List(Of Keyboards.Keyboard) = impianto.get_tastiere
        For i = 0 To tastL.Count - 1
            Dim id As String = tastL(i).get_busid()
            If tastL(i).get_busid() = bus Then
                tas = tastL(i)
                Exit For
            End If
        Next
        Return tas
    End Function
    Public Function get_valid_kbd_addresses(Optional _bus As Integer = 0, Optional _myID As Integer = 0) As List(Of Integer)
        Return myAudio.Matrix.get_valid_kbd_id(_bus, _myID)
    End Function

    ''' <summary>
    ''' With the filter ignored, returns every ZAC followed by every user group from Funzioni;
    ''' otherwise returns only the given plant's destinations. plantId is read only in the filtered
    ''' case.
    ''' </summary>
    Public Function GetPossibleDestinations(ignorePlantIdFilter As Boolean, Optional plantId As Integer = 0) As List(Of Types.BusItem)
        Dim BusItems As New List(Of Types.BusItem)
        If ignorePlantIdFilter Then
            BusItems.AddRange(Funzioni.get_all_busitem_zacs())
            BusItems.AddRange(Funzioni.get_all_user_groups())
        Else
            BusItems.AddRange(get_plant(plantId).GetPlantDestinations())
        End If

        Return BusItems
    End Function


    Public Sub update_key_proj(_key As Keyboards.tKey, keyID As Integer, kbd_uid As Integer, ByRef impianto As plant.tPLANT)
        myAudio.update_key(_key, keyID, kbd_uid, impianto)
    End Sub

    Public Function get_dab_entries() As List(Of Selection.tDABENTRY)
        Return myAudio.Dabs.get_all
    End Function

    Public Sub set_dab_entries(ByRef a As List(Of Selection.tDABENTRY))
        myAudio.Dabs.set_all(a)
    End Sub
    Public Function get_dab_entries_plant(impianto As plant.tPLANT) As List(Of Selection.tDABENTRY)
        Return myAudio.get_plant_dabs(impianto)
    End Function
    Public Function get_valid_dab_id() As List(Of Integer)
        Return myAudio.Dabs.get_valid_id
    End Function

    Public Sub addDabNote(note As String)
        myAudio.Dabs.addDabNote(note)
    End Sub
    Public Function getDabNote() As String
        Return myAudio.Dabs.getDabNote()
    End Function
    Public Function GetValidDabIdList() As List(Of Integer)
        Return myAudio.Dabs.GetValidIdList()
    End Function
    Public Sub set_dab_entry(entry As Selection.tDABENTRY)
        myAudio.Dabs.set_entry(entry)
    End Sub
    Public Sub set_destById(entry As Selection.tDABENTRY)
        myAudio.Dabs.set_destById(entry)
    End Sub
    Public Sub AddDabEntry(entry As Selection.tDABENTRY)
        myAudio.Dabs.AddEntry(entry)
    End Sub
    ''' <summary>
    ''' Clears the destination on the entry object first and then stores it, so the Dabs store
    ''' receives the cleared entry.
    ''' </summary>
    Public Sub clear_dab_entry(entry As Selection.tDABENTRY)
        entry.clear_dest()
        myAudio.Dabs.set_entry(entry)
    End Sub
    Public Sub remove_dab_entry(entry As Selection.tDABENTRY)
        myAudio.Dabs.remove_entry(entry)
    End Sub
    Public Sub DeleteAllDabs()
        myAudio.Dabs.DeleteAllDabs()
    End Sub


    Public Function get_dab_entry(id As Integer) As Selection.tDABENTRY
        Return myAudio.Dabs.get_entry(id)
    End Function
    Public Function GetDabEntryBySelId(id As Integer) As Selection.tDABENTRY
        Return myAudio.Dabs.getEntryBySelId(id)
    End Function

    Public Function get_dab_entry_plant(id As Integer, impianto As plant.tPLANT) As Selection.tDABENTRY
        Return myAudio.get_dab_entry_plant(id, impianto)
    End Function


    Public Sub aggiorna_lista(impianto_nome As String, ByRef impianto As plant.tPLANT)
        myAudio.aggiorna_lista(impianto_nome, impianto)
    End Sub
    Public Sub UpdatePlant(ByRef plant As plant.tPLANT)
        myAudio.UpdatePlant(plant)
    End Sub

    Public Function get_repo(repo_type As header.RepoType, plant As plant.tPLANT) As SdCard.tREPO
        Return plant.Sd.get_repo(repo_type)
    End Function

    Public Sub update_repo(_repo As SdCard.tREPO, _type As header.RepoType, ByRef plant As plant.tPLANT)

        plant.Sd.update_repo(_repo, _type)
    End Sub

    ''' <summary>
    ''' Only SLU_REPO and ZAC_REPO are handled; any other repo type leaves the plant's SD data
    ''' unchanged.
    ''' </summary>
    Public Sub remove_repo_entry(_repotype As header.RepoType, _entryKey As String, plant As plant.tPLANT)
        If _repotype = header.RepoType.SLU_REPO Then
            plant.Sd.SLU_WAVE_REPO.remove_by_name(_entryKey)
        End If
        If _repotype = header.RepoType.ZAC_REPO Then
            plant.Sd.ZAC_WAVE_REPO.remove_by_name(_entryKey)
        End If
    End Sub

    ''' <summary>
    ''' Looks the mnemonic key up in the plant's SD repository and falls back to plantMaster's when
    ''' the id comes back empty and the master has a name. A plant without a name goes straight to
    ''' the master's repository.
    ''' </summary>
    Public Function get_repo_entry(type_repo As header.RepoType, entry_key As String, plant As plant.tPLANT, Optional plantMaster As plant.tPLANT = Nothing) As String
        If Not plant.GetName Is Nothing Then
            Dim entryId As String = plant.Sd.get_repo_id_by_mnemokey(type_repo, entry_key)
            If String.IsNullOrEmpty(entryId) AndAlso Not plantMaster.GetName Is Nothing Then
                entryId = plantMaster.Sd.get_repo_id_by_mnemokey(type_repo, entry_key)
            End If
            Return entryId
        Else
            Dim entryId2 As String = plantMaster.Sd.get_repo_id_by_mnemokey(type_repo, entry_key)
            If String.IsNullOrEmpty(entryId2) AndAlso Not plantMaster.GetName Is Nothing Then
                entryId2 = plantMaster.Sd.get_repo_id_by_mnemokey(type_repo, entry_key)
            End If
            Return entryId2
        End If

    End Function
    ''' <summary>
    ''' Registers the keyboard in the plant's SLU under its uniqueID.
    ''' </summary>
    Sub add_kbd(kbd As Keyboards.Keyboard, plantId As Integer)
        myAudio.get_plant(plantId).get_slu.add_kbd(kbd.uniqueID, kbd)
    End Sub
    ''' <summary>
    ''' Concatenates the MIUs of all plants in plant-list order; unlike the plantId overloads, it
    ''' reads each plant's get_miu directly.
    ''' </summary>
    Function get_all_mius() As List(Of MiuModule.MiuBus)
        Dim mius As New List(Of MiuModule.MiuBus)

        For Each pl In ProjMan.get_plant_list
            mius.AddRange(pl.get_miu().ToList)
        Next
        Return mius
    End Function


    ''' <summary>
    ''' Returns True as soon as the plant's SLU or any of its ECUs lists at least one ZAC; lists
    ''' that are Nothing count as empty.
    ''' </summary>
    Public Function ProjectHasZAC(plantId As Integer) As Boolean
        Dim pl = ProjMan.get_plant(plantId)
        If pl.get_slu.get_zacs IsNot Nothing Then
            If pl.get_slu.get_zacs.Count > 0 Then
                Return True
            End If
        End If

        For Each e In pl.get_lista_ecu()
            If e.zacs IsNot Nothing Then
                If e.zacs.Count > 0 Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Checks, in order, the SLU contact inputs, the SLU ZACs' inputs, the ECU ZACs' inputs, then
    ''' every keyboard key. It returns True at the first input or key whose ENABLE is not DISABLED,
    ''' and False if none is found.
    ''' </summary>
    Public Function ProjectHasKeyOrInputEnabled(plantId As Integer) As Boolean
        Dim pl = ProjMan.get_plant(plantId)

        ' First, check if the contact inputs are enabled in slu
        If pl.get_slu.ContactInput1.ENABLE <> GPIEN.DISABLED OrElse pl.get_slu.ContactInput2.ENABLE <> GPIEN.DISABLED Then
            Return True
        End If

        ' Then, check if the contact inputs are enabled in zacs
        If pl.get_slu.get_zacs IsNot Nothing Then
            For Each zac In pl.get_slu.get_zacs()
                If zac.ContactInput1.ENABLE <> GPIEN.DISABLED OrElse zac.ContactInput2.ENABLE <> GPIEN.DISABLED Then
                    Return True
                End If
            Next
        End If

        ' Then, check if the contact inputs are enabled in ecu's zacs
        For Each ecu In pl.get_lista_ecu()
            If ecu.zacs IsNot Nothing Then
                For Each zac In ecu.zacs
                    If zac.ContactInput1.ENABLE <> GPIEN.DISABLED OrElse zac.ContactInput2.ENABLE <> GPIEN.DISABLED Then
                        Return True
                    End If
                Next
            End If
        Next

        ' Lastly, check if any keys are enabled in keyboards
        If pl.get_tastiere IsNot Nothing Then
            For Each kbd In pl.get_tastiere()
                For Each key In kbd.get_keys()
                    If key.ENABLE <> KEYEN.DISABLED Then
                        Return True
                    End If
                Next
            Next
        End If

        Return False
    End Function

    ''' <summary>
    ''' Builds, for each plant, a map from ZAC Oid to "bus-name" text such as "0:2:7-Hall", covering
    ''' the SLU ZACs and then each ECU's ZACs, and adds it to one Hashtable keyed by plant name.
    ''' save_loop_info_zone later reads this table and splits each value at the first dash. A
    ''' repeated Oid within a plant, or a repeated plant name, makes Add throw.
    ''' </summary>
    Function UpdatedZones() As Hashtable
        Dim ZAC_INDEX_OID As Dictionary(Of String, String)
        Dim ZONES As New Hashtable
        For Each plant In myAudio.PLANT
            ZAC_INDEX_OID = New Dictionary(Of String, String)
            For Each zac In plant.get_slu.get_zacs
                ZAC_INDEX_OID.Add(zac.Oid, zac.bus & "-" & zac.name)
            Next

            For Each ecu In plant.get_lista_ecu()
                For Each zac In ecu.zacs
                    ZAC_INDEX_OID.Add(zac.Oid, zac.bus & "-" & zac.name)
                Next
            Next

            ZONES.Add(plant.GetName, ZAC_INDEX_OID)
            ' Each plant is handed the Hashtable as it stands after its own entry is added;
            ' save_loop_info_zone selects the plant's entry by name.
            myAudio.get_plant(plant.Id).set_zone(ZONES)
        Next
        Return ZONES
    End Function

    ''' <summary>
    ''' Detaches an exec pack from its MIU output. Every MIU whose address (index + 16 * bus) equals
    ''' payload.miu_addr has the pack's miu_mask bits cleared from used_out_mask; then the pack's
    ''' address and mask are zeroed and all MIUs in the list are saved back. With used_out_mask 0x0B
    ''' and miu_mask 0x03, the MIU keeps 0x08. A pack without a payload changes nothing.
    ''' </summary>
    Sub Remove_ex_pack_miu_config(ByRef exPack As exec_pack.execPack, ByRef mius As List(Of MiuModule.MiuBus), ByRef plantId As Integer)

        If Not IsNothing(exPack.payload) Then
            For i As Integer = 0 To mius.Count - 1
                If CInt(mius(i).bus.Split(":")(2)) + 16 * CInt(mius(i).bus.Split(":")(1)) = exPack.payload.miu_addr Then
                    Dim myMiu = mius(i)
                    myMiu.used_out_mask = mius(i).used_out_mask And Not exPack.payload.miu_mask
                    ' The edited MIU is written back into the list slot before the save loop reads
                    ' the list.
                    mius(i) = myMiu
                End If
            Next
            exPack.payload.miu_addr = 0
            exPack.payload.miu_mask = 0
            For Each miu In mius
                ProjMan.save_miu(miu, plantId)
            Next
        End If
    End Sub


    ''' <summary>
    ''' Same slot replacement as save_miu(plantId, z), with the arguments in the other order and the
    ''' plant fetched through ProjMan.
    ''' </summary>
    Public Sub save_miu(z As MiuModule.MiuBus, ByRef plantId As Integer)
        Dim indice_id = CInt(z.bus.Split(":")(2))

        Dim bus = CInt(z.bus.Split(":")(1))
        If bus = 1 Then
            ProjMan.get_plant(plantId).get_slu.slot.Remove(indice_id)
            ProjMan.get_plant(plantId).get_slu.slot.Add(indice_id, z)
        Else
            ProjMan.get_plant(plantId).get_lista_ecu.Where(Function(x) CDbl(x.Oid.Split(":")(1)) = bus).FirstOrDefault.slot.Remove(indice_id)
            ProjMan.get_plant(plantId).get_lista_ecu.Where(Function(x) CDbl(x.Oid.Split(":")(1)) = bus).FirstOrDefault.slot.Add(indice_id, z)
        End If
    End Sub
    ''' <summary>
    ''' Removes the keyboard both from the plant's keyboard list and from the SLU's keyboard store
    ''' keyed by uniqueID.
    ''' </summary>
    Public Sub Remove_kbd_from_project(_kbd As Keyboards.Keyboard, ByRef plantId As Integer)
        Dim impianto As plant.tPLANT = ProjMan.get_plant(plantId)
        impianto.remove_tastiere(_kbd)
        myAudio.get_plant(plantId).get_slu.delete_kbd(_kbd.uniqueID)
    End Sub

    Function get_slu_description(ByRef plantId As Integer) As String
        Return myAudio.get_plant(plantId).get_Slu.get_description(plantId)
    End Function

End Class
