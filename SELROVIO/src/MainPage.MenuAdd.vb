Imports System.IO
Imports System.Xml
Imports TORVEREX
Imports DevExpress.XtraEditors
Imports TORVEREX.grp

Partial Class MainPage
    Inherits DevExpress.XtraBars.FluentDesignSystem.FluentDesignForm

    ' Controllo attivo

#Region "Functions"
    ''' <summary>
    ''' Picks an XML unit template from the product name, then adds each ECU node in it to the plant
    ''' with the given id, naming it, showing it in the tree and adding it and its ZAC slots to the
    ''' general broadcast group.
    ''' </summary>
    Private Sub configureCEVComponent(name As String, plantId As Integer)
        Dim xmlDoc As XmlDocument = Nothing
        ' The MIO variant is tested first because a name such as "CEV1000S-2.2MIO" also contains
        ' "CEV1000S-2.2" and would otherwise pick the plain 2.2 template.
        If (name.Contains("CEV1000S-2.2MIO") OrElse name.Contains("49SMIO1000.2.2")) Then
            xmlDoc = LoadXmlFile("cev_2_2_mio.xml")
        ElseIf (name.Contains("CEV1000S-2.2") OrElse name.Contains("49SM1000.2.2")) Then
            xmlDoc = LoadXmlFile("cev_2_2.xml")
        ElseIf (name.Contains("CEV1000S-2.4") OrElse name.Contains("49SM1000.2.4")) Then
            xmlDoc = LoadXmlFile("cev_2_4.xml")
        ElseIf (name.Contains("CEV1000S-2.8") OrElse name.Contains("49SM1000.2.8")) Then
            xmlDoc = LoadXmlFile("cev_2_8.xml")
        End If

        ' Any failure inside, such as a missing file, an unknown plant id or missing XML nodes, is
        ' shown to the user as a flyout and not rethrown.
        Try
            Dim structureEcu As XmlNode = xmlDoc("BPAUDIOPROJ")("Architecture")("ECU")
            Dim plantList As List(Of tPLANT) = Funzioni.ProjMan.get_plant_list()
            Dim idxPlant As Integer = plantList.FindIndex(Function(p) p.Id = plantId)
            ' tPLANT is a value type, so this is a copy; it is written back into the list after
            ' the loop.
            Dim plant As tPLANT = plantList(idxPlant)
            For i As Integer = 0 To structureEcu.ChildNodes.Count - 1
                Dim ecu As XmlNode = structureEcu.ChildNodes(i)

                ' The ECU is built with a placeholder id and filled from the XML node, which binds
                ' it to this plant.
                Dim myEcu As New tECU("_DUMMY_")
                myEcu.load_xml(ecu, plant.Id, 1)

                ' With VB's + on a number and a numeric string the result is numeric addition, so
                ' n is the current ECU count plus two: a plant with 3 ECUs names the new one "...
                ' 5".
                Dim n As Double = plant.lista_ecu.Count + (2).ToString()
                ' Software type 1 uses a fixed "MX8" prefix; any other type reuses the product
                ' name passed in.
                If (AppConfiguration.LoadSoftwareType() = 1) Then
                    myEcu.name = "MX8 " & n.ToString()
                Else
                    myEcu.name = name & " " & n.ToString()
                End If

                ' The limit is checked per template node, after loading but before adding.
                ' Returning here keeps ECUs already added from earlier nodes but skips the
                ' write-back of the plant copy.
                If (plant.lista_ecu.Count >= MAXIMUM_ECU_COUNT) Then
                    FlyoutMessageHelper.Show(Localize("adding unit"), Localize("Impossible to add further expansion units!"), FlyoutMessageHelper.FlyoutMessageType.Type_Error)
                    Return
                End If

                plant.lista_ecu.Add(myEcu)
                ComponentTreeList.AddEV8Z(myEcu)
                ' The general group is the one whose fakebus is "G:1:1" or "GL:1:1"; it is only
                ' updated when a match with a name is found.
                Dim GeneralGroup As GroupUtilities.Group = Funzioni.ProjMan.get_user_groups().FirstOrDefault(Function(g) g.fakebus = "G:1:1" OrElse g.fakebus = "GL:1:1")
                If Not GeneralGroup.name Is Nothing Then
                    Dim targetPlant As tPLANT = Funzioni.ProjMan.get_plant(plant.Id)
                    ' The ECU number is the second colon-separated field of the last ECU's Oid,
                    ' e.g. an Oid of "1:5:1" gives 5 and the member "<plant name>/ECU_5".
                    Dim currentandValid_ecu_number As Integer = CInt(targetPlant.lista_ecu.Last.Oid.Split(":")(1))
                    targetPlant = Funzioni.ProjMan.get_plant(plant.Id)
                    Dim ecu_name As String = If(Not String.IsNullOrEmpty(targetPlant.lista_ecu.Last.name), Funzioni.ProjMan.get_plant(plant.Id).lista_ecu.Last.name, "EV8Z-VA_" & currentandValid_ecu_number)

                    targetPlant = Funzioni.ProjMan.get_plant(plant.Id)
                    GeneralGroup.add_member(targetPlant.GetName() & "/ECU_" & currentandValid_ecu_number)
                    ' Only slots holding a zone card are added, each once; the group is
                    ' resynchronised after every addition so the master ZAC_0 entry and pack
                    ' updates follow each change.
                    For Each item In myEcu.slot.Values
                        If (TypeOf item Is ZacModule.ZacZone) Then
                            If Not GeneralGroup.members.Contains(item.oid) Then
                                GeneralGroup.add_member(item.oid)
                                updatALLGroup()
                            End If
                        End If
                    Next

                End If

            Next

            ' Writes the modified plant copy back so the list reflects the added ECUs.
            plantList(idxPlant) = plant
            Console.WriteLine("XML successfully loaded!")
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error", ex.Message, FlyoutMessageHelper.FlyoutMessageType.Type_Error)
            Console.WriteLine($"Error: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Removes a member from the general group if present, then always resynchronises the group;
    ''' errors are logged and swallowed so callers continue.
    ''' </summary>
    Private Sub RemoveFromAllGroup(ByVal memberName As String)
        Try
            Dim generalGroup As GroupUtilities.Group = Funzioni.ProjMan.get_user_groups().FirstOrDefault(Function(g) g.fakebus = "G:1:1" OrElse g.fakebus = "GL:1:1")
            If generalGroup.fakebus IsNot Nothing AndAlso generalGroup.members IsNot Nothing AndAlso generalGroup.members.Contains(memberName) Then
                generalGroup.remove_member(memberName)
            End If
            updatALLGroup()
        Catch ex As Exception
            LoggerHelper.LogError("Error in RemoveFromAllGroup: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds project info for a new rack. Because the info object is new, the fallbacks fill
    ''' author, date, password and client software version from the current user, clock, main
    ''' project password and this assembly's version.
    ''' </summary>
    Private Function InitializeDefaultInfo(plantID As Integer) As tINFO
        Dim info As New tINFO()

        info.projauth = If(String.IsNullOrWhiteSpace(info.projauth), Environment.UserName, info.projauth)
        info.projdate = If(info.projdate = Date.MinValue, DateTime.Now, info.projdate)
        info.Password = If(String.IsNullOrWhiteSpace(info.Password), Funzioni.ProjMan.myAudio.INFO.Password, info.Password)
        info.clientSoftware = If(String.IsNullOrWhiteSpace(info.clientSoftware), System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString(), info.clientSoftware)

        ' Client fields are always reset to empty strings, and the project name follows the id,
        ' e.g. plant 3 gives "Rack 3".
        info.clientUser = ""
        info.clientSystem = ""
        info.clientPlant = ""
        info.projname = "Rack " & plantID.ToString()

        Return info
    End Function

    ''' <summary>
    ''' Appends a new rack as the last entry of the plant list: the id after the last rack's (1 for
    ''' the first), default info named after the id, its folder under the project folder, an empty
    ''' EV6Z, unlocked. It is the master when no rack is. The first rack of a new project takes the
    ''' project's firmware version; later racks ask for theirs. Racks stop at 33, as in the tree's rule.
    ''' </summary>
    Private Sub addRack()
        Dim plants As List(Of tPLANT) = Funzioni.ProjMan.get_plant_list()
        If plants.Count > 32 OrElse (plants.Count > 0 AndAlso plants.Last().Id = 33) Then
            AlertHelper.Show("Error", "Impossible adding further racks!".Localize(), True, False)
            Return
        End If
        Dim id As Integer = If(plants.Count = 0, 1, plants.Last().Id + 1)
        Dim info As tINFO = InitializeDefaultInfo(id)
        info.projectType = Funzioni.ProjMan.get_project_info().projectType
        If plants.Count = 0 Then info.FirmwareVersion = Funzioni.ProjMan.get_project_info().FirmwareVersion
        Dim rack As New tPLANT(info.projname, Nothing, id, Not plants.Any(Function(p) p.IsMaster), info)
        rack.SetPathName(Path.Combine(Funzioni.projectDIR.FullName, rack.GetName))
        ' The EV6Z gets the Oid that loading a rack gives it, e.g. "3:1:1" for rack 3.
        rack.plant_slu.SetOid(id & rack.plant_slu.bus.Substring(rack.plant_slu.bus.IndexOf(":")))
        rack.SetLock(True)
        Funzioni.ProjMan.add_plant(rack)
    End Sub

    ''' <summary>
    ''' Resynchronises the general group after membership changes: runs the project manager's
    ''' update, refreshes its destination label, issues pack updates when the loop flag flips, and
    ''' keeps the master plant's ZAC_0 in the members.
    ''' </summary>
    Public Sub updatALLGroup()
        Dim GeneralGroup As tGRP = Funzioni.ProjMan.get_user_groups().FirstOrDefault(Function(g) g.fakebus = "G:1:1" OrElse g.fakebus = "GL:1:1")
        ' Loop flag and fakebus are captured before the update because the update may change them;
        ' the later branches compare old against new.
        Dim isLoop As Boolean = GeneralGroup.isLoop
        Dim fakebus As String = GeneralGroup.fakebus
        Funzioni.ProjMan.updatALLGroup(GeneralGroup)
        ' The group is fetched again so the values after the update are read.
        Dim allGroup As tGRP = Funzioni.ProjMan.get_user_groups().FirstOrDefault(Function(g) g.fakebus = "G:1:1" OrElse g.fakebus = "GL:1:1")

        Dim GeneralGroupDestination As Selection.tDABENTRY = Funzioni.ProjMan.get_dab_entries().Where(Function(d) d.get_oid() = allGroup.fakebus).FirstOrDefault()
        ' The destination text becomes "<fakebus> - <name>", e.g. "G:1:1 - General", and is stored
        ' back through destById.
        If GeneralGroupDestination.get_dest() IsNot Nothing Then
            GeneralGroupDestination.set_dest(allGroup.fakebus & " - " & allGroup.name)
            Funzioni.ProjMan.set_destById(GeneralGroupDestination)
        End If
        ' The master plant supplies the name used for the ZAC_0 entry at the end.
        Dim plant As tPLANT = Funzioni.ProjMan.get_plant_list().Where(Function(p) p.IsMaster).FirstOrDefault()
        Dim pend_el As Hashtable = Funzioni.getPElist(plant.Id)
        Dim groupMember As List(Of String) = allGroup.members
        ' Going from loop to non-loop sends one update for plant 1 as master, passing the old and
        ' new fakebus.
        If (isLoop) Then
            If Not allGroup.isLoop Then
                Funzioni.UpdateExecPack(1, fakebus, True, allGroup.fakebus)
            End If
        End If

        ' Collects distinct plant ids from members whose text before the first colon is an
        ' integer, e.g. "2:5:1" gives 2; names like "Rack 1/ZAC_0" are skipped.
        Dim allPlantIds As New List(Of Integer)
        For Each item In groupMember
            Dim currentPlantId As Integer
            If Integer.TryParse(item.Split(":")(0), currentPlantId) Then
                If Not allPlantIds.Contains(currentPlantId) Then
                    allPlantIds.Add(currentPlantId)
                End If
            End If
        Next

        ' Going from non-loop to loop sends an update for every plant that has members, flagged
        ' with whether that plant is the master.
        For Each item In allPlantIds
            If (Not isLoop) Then
                If (allGroup.isLoop) Then
                    Funzioni.UpdateExecPack(item, fakebus, Funzioni.ProjMan.get_plant(item).IsMaster, allGroup.fakebus)
                End If
            End If
        Next

        ' Removes every copy of the master's ZAC_0 entry before adding it back, so it ends up
        ' listed exactly once.
        If (plant.GetName IsNot Nothing) Then
            Dim mstZonItem As String = plant.GetName & "/ZAC_0"
            While allGroup.members.Contains(mstZonItem)
                allGroup.remove_member(mstZonItem)
            End While
            allGroup.add_member(mstZonItem)
        End If
    End Sub

    ''' <summary>
    ''' Loads a template from the "Xml" folder beside the executable; a missing file raises
    ''' FileNotFoundException, and malformed XML fails in Load.
    ''' </summary>
    Public Function LoadXmlFile(fileName As String) As XmlDocument
        Dim fullPath As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Xml", fileName)
        If Not File.Exists(fullPath) Then
            Throw New FileNotFoundException($"File XML non trovato: {fullPath}")
        End If

        Dim xmlDoc As New XmlDocument()
        xmlDoc.Load(fullPath)
        Return xmlDoc
    End Function
#End Region

#Region "Event handlers"
    ''' <summary>
    ''' addRack must run first because the tree refresh and the settings panel both read the last
    ''' plant in the list.
    ''' </summary>
    Private Sub btnAddPlant_Click(sender As Object, e As EventArgs) Handles btnAddPlant.Click
        '------------------------------------------
        ' # Add a Plant
        '------------------------------------------
        addRack()
        ComponentTreeList.UpdateValue(Funzioni.ProjMan.myAudio.PLANT.Last())
        Dim plant As tPLANT = Funzioni.ProjMan.myAudio.PLANT.Last()

        Dim settingSinglePlantForm As New SettingSinglePlant(plant.Id)
        ' The settings control is given the plant's primary and stock repositories so its audio
        ' section can offer both.
        settingSinglePlantForm.AudioConfiguration.Setup(Funzioni.ProjMan.get_repo(header.RepoType.PRIMARY, plant), Funzioni.ProjMan.get_repo(header.RepoType.STOCK, plant), plant)

        _currentControl = settingSinglePlantForm
        _currentControl.Name = "SettingSinglePlant"
        PanelControlSettings.Controls.Clear()
        PanelControlSettings.Controls.Add(_currentControl)
        LoggerHelper.Log.Information($"Adding plant: {Funzioni.ProjMan.get_plant_list().Last()} With success")

    End Sub

    ''' <summary>
    ''' Shared handler for all component buttons; the button's Name decides what is created. Nothing
    ''' happens when the root node (level 0) is focused or the focused plant id is not found.
    ''' </summary>
    Private Sub AddComponents_Click(sender As Object, e As EventArgs) Handles btnBM1T.Click, btnEV8Z.Click, btnCMD.Click, btnVVF.Click, btnVVFP.Click, btnBM7T.Click, btnISP.Click, btnATI.Click
        '------------------------------------------
        ' # Add a Components
        '------------------------------------------
        Dim Info As FocusedNodeInfo = ComponentTreeList.FocusedValue
        If Info.Level <> 0 Then
            Dim plant As tPLANT? = Funzioni.ProjMan.myAudio.FindPlantByPlantId(Info.PlantId)
            If (plant.HasValue) Then
                If (plant.HasValue AndAlso plant?.tastiere.Count >= Maximum_keyboard_count AndAlso Not (CType(sender, DevExpress.XtraBars.Navigation.AccordionControlElement).Name.Contains("EV8Z") OrElse CType(sender, DevExpress.XtraBars.Navigation.AccordionControlElement).Name.Contains("MX8"))) Then
                    FlyoutMessageHelper.Show(Localize("Adding unit"), Localize("Impossible adding further keyboards!"), FlyoutMessageHelper.FlyoutMessageType.Type_Error)
                    LoggerHelper.Log.Error("Impossible adding further keyboards!")
                    Return
                End If
                Dim buttonElement As DevExpress.XtraBars.Navigation.AccordionControlElement = sender
                ' Expansion branch: the new ECU's id is "1:<count+2>:1", e.g. with 3 ECUs it
                ' becomes "1:5:1", and the general group gains "<plant name>/ECU_5".
                If (buttonElement.Name.Contains("EV8Z") Or buttonElement.Name.Contains("MX8")) Then
                    If Not plant Is Nothing AndAlso plant?.lista_ecu.Count = MAXIMUM_ECU_COUNT Then
                        '---------------------------------------------------
                        'IMPOSSIBILE AGGIUNGERE NUOVE UNITA DI ESPANSIONE '
                        '---------------------------------------------------
                        FlyoutMessageHelper.Show(Localize("Adding unit"), Localize("Impossible adding further expansion units!"), FlyoutMessageHelper.FlyoutMessageType.Type_Error)
                        LoggerHelper.Log.Error("Impossible adding further expansion units!")
                        Return
                    End If
                    Dim idecu = plant?.lista_ecu.Count + 2
                    Dim valid_kbd_id As String = idecu.ToString()
                    Dim ecu As New tECU("1:" & valid_kbd_id & ":1")
                    If (plant.HasValue) Then plant?.AddEcu(ecu)
                    Dim GeneralGroup As GroupUtilities.Group = Funzioni.ProjMan.get_user_groups().FirstOrDefault(Function(g) g.fakebus = "G:1:1" OrElse g.fakebus = "GL:1:1")
                    If Not GeneralGroup.name Is Nothing Then
                        Dim currentandValid_ecu_number As Integer = CInt(Funzioni.ProjMan.get_plant(plant?.Id).lista_ecu.Last.Oid.Split(":")(1))
                        Dim ecu_name As String = If(Not String.IsNullOrEmpty(plant?.lista_ecu.Last.name), Funzioni.ProjMan.get_plant(plant?.Id).lista_ecu.Last.name, "EV8Z-VA_" & currentandValid_ecu_number)
                        GeneralGroup.add_member(Funzioni.ProjMan.get_plant(plant?.Id).GetName() & "/ECU_" & currentandValid_ecu_number)
                    End If
                    ' The plant's ECU counter is kept equal to the list length after each
                    ' addition.
                    If (plant.HasValue) Then
                        Dim p As tPLANT = plant.Value
                        p.ecu_number = p.lista_ecu.Count
                        Funzioni.ProjMan.UpdatePlant(p)
                    End If
                    ComponentTreeList.AddEV8Z(plant?.lista_ecu.Last)
                Else
                    ' Keyboard branch. Tests run in this order because names overlap: "VVFP" must
                    ' be checked before "VVF", since a VVFP name also contains "VVF".
                    Dim keyboard As Keyboards.Keyboard
                    If (buttonElement.Name.Contains("VVFP")) Then
                        keyboard = New Keyboards.Keyboard(header.KbdType.VVFP_EXP)
                        keyboard.name = Localize("VVFP-VA")
                        keyboard.checkMIC = True
                        keyboard.checkMusic = False
                    ElseIf (buttonElement.Name.Contains("VVF")) Then
                        keyboard = New Keyboards.Keyboard(header.KbdType.VVF_EXP)
                        keyboard.name = Localize("VVF-VA")
                    ElseIf (buttonElement.Name.Contains("ISP")) Then
                        keyboard = New Keyboards.Keyboard(header.KbdType.TMA_1000)
                        keyboard.name = Localize("ISP1000")
                        keyboard.checkMIC = False
                        keyboard.checkMusic = False
                    ElseIf (buttonElement.Name.Contains("BM7T")) Then
                        keyboard = New Keyboards.Keyboard(header.KbdType.BM_TOUCH)
                        keyboard.name = Localize("BM7T-VA")
                    ElseIf (buttonElement.Name.Contains("BM1T")) Then
                        keyboard = New Keyboards.Keyboard(header.KbdType.BM1_TOUCH)
                        keyboard.name = Localize("BM1T-VA")
                    ElseIf (buttonElement.Name.Contains("BMD") Or buttonElement.Name.Contains("CMD")) Then
                        keyboard = New Keyboards.Keyboard(header.KbdType.BM2)
                        keyboard.name = Localize("BMD-VA")
                    ElseIf (buttonElement.Name.Contains("ATI")) Then
                        keyboard = New Keyboards.Keyboard(header.KbdType.ATI_1000)
                        keyboard.name = Localize("ATI1000R")
                        keyboard.checkMIC = False
                        keyboard.checkMusic = False
                    ElseIf (buttonElement.Name.Contains("BM7V2")) Then
                        keyboard = New Keyboards.Keyboard(header.KbdType.BM7_TOUCH_V2)
                        keyboard.name = Localize("BM7V2")
                        keyboard.checkMIC = False
                        keyboard.checkMusic = False
                    End If
                    ' The keyboard takes the first id returned by the plant's valid-id lookup and
                    ' bus "0", then is registered with the project manager and added to the
                    ' plant's keyboard list before the tree shows it.
                    keyboard.set_id(CStr(plant?.get_valid_kbd_id(0, 0)(0)))
                    keyboard.set_bus("0")
                    Funzioni.ProjMan.add_kbd(keyboard, Info.PlantId)
                    plant?.tastiere.Add(keyboard)
                    ComponentTreeList.AddKeyboard(If(plant.HasValue, plant?.tastiere.Last(), Nothing))
                End If
            Else
                Return
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enables the accordion groups that fit the focused tree level, then shows the matching
    ''' settings control.
    ''' </summary>
    Private Sub OnChangedFocused(sender As Object, e As DevExpress.XtraTreeList.FocusedNodeChangedEventArgs) Handles ComponentTreeList.OnFocusedNodeChanged
        Dim Info As FocusedNodeInfo = ComponentTreeList.FocusedValue()
        Dim ritem As DevExpress.XtraTreeList.Nodes.TreeListNode = CType(sender, DevExpress.XtraTreeList.TreeList).FocusedNode
        ' The music module button is disabled up front and only re-enabled for slots that can hold
        ' music.
        btnMCM_VA.Enabled = False
        Select Case Info.Level
            Case TreeNodeLevel.Keyboard
                ItemKeyboards.Enabled = True
                ItemModules.Expanded = False
                ItemModules.Enabled = False
            Case TreeNodeLevel.Component, TreeNodeLevel.Slot
                ItemKeyboards.Enabled = True
                ItemModules.Enabled = True
            Case TreeNodeLevel.SlotCouldMusic
                ItemKeyboards.Enabled = True
                ItemModules.Enabled = True
                btnMCM_VA.Enabled = True
            ' At the root nothing can be added, so both groups are collapsed and disabled.
            Case TreeNodeLevel.Root
                ItemModules.Expanded = False
                ItemKeyboards.Expanded = False
                ItemKeyboards.Enabled = False
                ItemModules.Enabled = False
            Case TreeNodeLevel.Rack
                ItemKeyboards.Enabled = True
                ItemModules.Expanded = False
                ItemModules.Enabled = False
        End Select
        showSelectedControl(Info)
    End Sub
#End Region

End Class
