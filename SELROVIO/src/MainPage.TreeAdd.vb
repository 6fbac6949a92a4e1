Imports SELROVIO.modbus_protocol
Imports System.IO.Compression

Imports DevExpress.XtraGrid.Views.Grid
Imports TORVEREX.plant
Imports TORVEREX.header
Imports TORVEREX.Funzioni
Imports TORVEREX.kbd
Imports System.ComponentModel
Imports TORVEREX.ecu
Imports TORVEREX.zac
Imports TORVEREX.miu

Imports TORVEREX.mml
Imports TORVEREX.node

Imports TORVEREX.group
Imports TORVEREX
Imports TORVEREX.grp
Imports System.Linq

Partial Class MainPage
    Inherits DevExpress.XtraBars.FluentDesignSystem.FluentDesignForm

#Region "VARIABLES"


#End Region
    ' Add VB.NET event handlers
    Private Sub AddComponentToTree(sender As Object, e As EventArgs) Handles ComponentTreeList.AddComponentToTree
        ' Any exception raised below, including an empty free-id list at listakbd(0), ends in the
        ' Catch block, which logs it and shows a generic error notice.
        Try
            ' Get focused node information
            Dim focusedNode As FocusedNodeInfo = ComponentTreeList.FocusedValue()

            ' Nothing is added when the focused node is at tree level 0, so a plant must be the
            ' selected context.
            If focusedNode.Level = 0 Then
                Return
            End If

            ' The plant is looked up from the focused node's PlantId; an unknown id yields no
            ' value and the handler stops silently.
            Dim maybePlant As tPLANT? = ProjMan.myAudio.FindPlantByPlantId(focusedNode.PlantId)

            If Not maybePlant.HasValue Then
                Return
            End If

            Dim nuova_kbd As New tKBD

            ' The menu item's Name selects the component type; the ElseIf order matters because
            ' "VVFP" must be tested before "VVF" and "BMD2" before "BMD", since the longer names
            ' contain the shorter ones.
            Dim Item As ToolStripItem = CType(sender, ToolStripItem)

            ' Get next available ID
            Dim listakbd As List(Of Integer) = maybePlant?.get_valid_kbd_id(0)
            ' The first entry of get_valid_kbd_id is used as the default id, so that list's order
            ' decides which free id a new console gets.
            Dim kbd_id As String = CStr(listakbd(0))

            ' Setup for different keyboard types
            If Item.Name.Contains("EV8Z") Or Item.Name.Contains("MX8") Then
                ' Expansion units are counted from the plant's lista_ecu, not from the keyboard id
                ' list.
                If maybePlant?.lista_ecu.Count() = MAXIMUM_ECU_COUNT Then
                    FlyoutMessageHelper.Show("Error", Localize("Impossible adding further expansion units!"), FlyoutMessageHelper.FlyoutMessageType.Error)
                    LoggerHelper.Log.Error("Impossible adding further expansion units!")

                    Exit Sub
                End If
                ' The unit number is the current ECU count plus 2; e.g. with 3 ECUs the new unit
                ' is number 5, its bus is "1:5:1" and its name "MX8 5".
                Dim expansinUNITnumber As Integer? = maybePlant?.lista_ecu.Count() + 2
                kbd_id = expansinUNITnumber.ToString()
                ' Create a new ECU based on the selected type
                Dim newEcu As New tECU($"1:{kbd_id}:1")
                newEcu.hasBCK = True
                newEcu.name = $"MX8 {kbd_id.ToString()}"
                ' Substring(2) drops the leading "1:" of the bus, so on plant 3 the bus "1:5:1"
                ' gives Oid "3:5:1"; two-digit numbers work the same, "1:12:1" becomes "12:1".
                newEcu.Oid = $"{focusedNode.PlantId}:{newEcu.bus.Substring(2, newEcu.bus.Length - 2)}"

                ' Add the new ECU to the plant
                maybePlant?.AddEcu(newEcu)
                ' The first user group whose fakebus is "G:1:1" or "GL:1:1" receives each new
                ' expansion unit as a member.
                Dim ecuGroup As GroupUtilities.Group = ProjMan.get_user_groups().FirstOrDefault(Function(g) g.fakebus = "G:1:1" OrElse g.fakebus = "GL:1:1")
                ' The member string is only extended when the found group has a name, so without a
                ' matching group the unit is added but no group changes.
                If ecuGroup.name IsNot Nothing Then
                    Dim myPlant As plant.tPLANT = ProjMan.get_plant(maybePlant?.Id)
                    ' The unit number is taken back from the second field of the last ECU's Oid,
                    ' e.g. "3:5:1" gives 5, producing a member entry such as "<plant name>/ECU_5".
                    Dim members As Int32 = myPlant.lista_ecu.Last().Oid.Split(":")(1)
                    Dim pl As plant.tPLANT = ProjMan.get_plant(maybePlant?.Id)
                    ecuGroup.add_member(pl.GetName() + "/ECU_" & members)
                End If
                ' Update the ECU count
                Dim updatedPlant As tPLANT = maybePlant.Value
                updatedPlant.ecu_number = updatedPlant.lista_ecu.Count()
                ProjMan.UpdatePlant(updatedPlant)
                ' Expansion units go to the tree through AddEV8Z and leave the Sub here, so they
                ' never reach the keyboard steps at the end.
                ComponentTreeList.AddEV8Z(maybePlant?.lista_ecu.Last())
                Exit Sub
            ElseIf Item.Name.Contains("VVFP") Then
                nuova_kbd = New tKBD(5) With {
                    .name = CType(Localize("VVFP "), String) & kbd_id,
                    .checkMIC = True,
                    .checkMusic = False
                }
                ' VVFP consoles get an Oid of plant id, keyboard id and 0, e.g. plant 2 and id 7
                ' give "2:7:0".
                nuova_kbd.Oid = String.Join(":", focusedNode.PlantId.ToString(), kbd_id, "0")

                Dim keystring As String = $"Key {kbd_id}.1"

                ' Only consoles on plant 1 get a default key, named from the id, e.g. "Key 7.1".
                If focusedNode.PlantId = 1 Then
                    Dim default_Key As tKey = CreateDefaultKey(focusedNode.PlantId, keystring)
                    nuova_kbd.keys = New List(Of tKey)() From {default_Key}
                End If
                nuova_kbd.checkMIC = 1
            ElseIf Item.Name.Contains("VVF") Then
                nuova_kbd = New tKBD(4)
                kbd_id = If(listakbd.Contains(Maximum_keyboard_count), "54", kbd_id)
                nuova_kbd.Oid = String.Join(":", focusedNode.PlantId.ToString(), kbd_id, "0")
                nuova_kbd.name = "VVF " & kbd_id
                Dim keystring As String = $"Key {kbd_id}.1"
                If focusedNode.PlantId = 1 Then
                    Dim default_Key As tKey = CreateDefaultKey(focusedNode.PlantId, keystring)
                    nuova_kbd.keys = New List(Of tKey)() From {default_Key}
                End If
                nuova_kbd.checkMIC = 1
            ElseIf Item.Name.Contains("ISP") Then
                nuova_kbd = New tKBD(6)
                nuova_kbd.checkMIC = False
                nuova_kbd.checkMusic = False

                ' Software type 2 (simplified) prefers id 53 for ISP1000 and otherwise 15; each
                ' falls back to the first free id when the preferred one is not in the free list.
                If AppConfiguration.LoadSoftwareType() = 2 Then 'simplified
                    kbd_id = If(listakbd.Contains(53), "53", kbd_id)
                Else
                    kbd_id = If(listakbd.Contains(15), "15", kbd_id)
                End If
                nuova_kbd.name = CType(Localize("ISP1000 "), String) & kbd_id
            ElseIf Item.Name.Contains("BM7T") Then
                nuova_kbd = New tKBD(1)
                nuova_kbd.name = CType(Localize("BM7T "), String) & kbd_id
            ElseIf Item.Name.Contains("BM1T") Then
                nuova_kbd = New tKBD(0)
                nuova_kbd.name = CType(Localize("BM1T "), String) & kbd_id
            ElseIf Item.Name.Contains("BM1V2") Then
                nuova_kbd = New tKBD(8)
                nuova_kbd.name = CType(Localize("BM1V2 "), String) & kbd_id
            ElseIf Item.Name.Contains("BMD2") Then
                nuova_kbd = New tKBD(9)
                nuova_kbd.name = CType(Localize("BMD2 "), String) & kbd_id
                nuova_kbd.set_keysExPACK(1, kbd_id, False, False)
            ElseIf Item.Name.Contains("BMD") Then
                nuova_kbd = New tKBD(2)
                nuova_kbd.checkMusic = True
                nuova_kbd.name = CType(Localize("BMD "), String) & kbd_id
                nuova_kbd.set_keysExPACK(1, kbd_id, False, False)
            ElseIf Item.Name.Contains("ATI") Then
                nuova_kbd = New tKBD(7)
                nuova_kbd.checkMIC = False
                nuova_kbd.checkMusic = False

                ' ATI1000R follows the same scheme as ISP1000 with preferred ids 52 and 16.
                If AppConfiguration.LoadSoftwareType() = 2 Then 'simplified
                    kbd_id = If(listakbd.Contains(52), "52", kbd_id)
                Else
                    kbd_id = If(listakbd.Contains(16), "16", kbd_id)
                End If

                nuova_kbd.name = CType(Localize("ATI1000R "), String) & kbd_id
            ElseIf Item.Name.Contains("BM7V2") Then
                nuova_kbd = New tKBD(10)
                nuova_kbd.name = CType(Localize("BM7V2 "), String) & kbd_id
            End If

            ' Every keyboard branch ends here: the chosen id is stored and the bus is set to "0"
            ' before the project and the plant list are updated.
            nuova_kbd.set_id(kbd_id)
            nuova_kbd.set_bus("0")

            ' The keyboard is registered with the project manager first, then appended to the
            ' plant's tastiere list, whose last entry is what the tree and the log show.
            ProjMan.add_kbd(nuova_kbd, focusedNode.PlantId)

            ' Update the keyboard count in the plant
            If maybePlant.HasValue Then
                CType(maybePlant, tPLANT).tastiere.Add(nuova_kbd)
            End If

            ' Update the tree
            ComponentTreeList.AddKeyboard(maybePlant?.tastiere.Last())
            LoggerHelper.Log.Information("keyboard added successfully :" & maybePlant?.tastiere.Last().name)

        Catch ex As Exception
            LoggerHelper.Log.Error("Error adding component to tree: " & ex.Message)
            FlyoutMessageHelper.Show("Error", "An error occurred while adding the component.", FlyoutMessageHelper.FlyoutMessageType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a zone, MIU or MCM module into the next slot of the focused EV6Z node or EV8Z unit,
    ''' saves it to the project, refreshes all groups and shows it in the tree.
    ''' </summary>
    Private Sub AddModulesToTree(sender As Object, e As EventArgs) Handles ComponentTreeList.AddModulesToTree
        Try
            ' Get focused node information
            Dim focusedNode As FocusedNodeInfo = ComponentTreeList.FocusedValue()
            ' Converting the nullable plant throws when no plant matches, which the Catch block
            ' turns into an error notice.
            Dim plant As tPLANT = CType(ProjMan.myAudio.FindPlantByPlantId(focusedNode.PlantId), tPLANT)

            Dim module_added As Object = Nothing
            Dim slot_number As Integer
            Dim slots As Hashtable

            ' The next slot number is the occupied count plus 2, e.g. 3 occupied slots give slot
            ' 5; for any other node type slot_number stays 0 and slots stays Nothing.
            If focusedNode.Type = TypeComponent.EV6Z Then
                slot_number = CType(plant.plant_slu.slot.Count() + 2, Integer)
                slots = CType(plant.plant_slu.slot, Hashtable)
            ElseIf focusedNode.Type = TypeComponent.EV8Z Then
                ' Find the EV8Z ECU
                Dim ectu_bus As String = focusedNode.Bus.Substring(0, focusedNode.Bus.LastIndexOf(":") + 1)

                ' The EV8Z unit is the first ECU whose bus occurs within the focused node's bus
                ' string.
                Dim ev8z As EcuModule.Ecu = plant.lista_ecu.FirstOrDefault(Function(ecuItem) focusedNode.Bus.Contains(ecuItem.bus))
                slot_number = ev8z.slot.Count() + 2
                slots = ev8z.slot
            End If

            ' The sender's Text picks the module type; each branch creates it through AddZAC,
            ' AddMIU or AddMML and saves the returned object to the focused plant.
            If sender.Text.Contains("MZA-VA") Then
                module_added = New tZAC
                module_added.tipo_zac = "A"
                module_added.amp_ctrl = True
                ' The object returned by AddZAC replaces the one created above, so that result is
                ' what gets saved and shown.
                module_added = AddZAC(slot_number, slots, focusedNode.Bus, "MZA", plant.Id)
                ProjMan.save_zac(focusedNode.PlantId, module_added)

            ElseIf sender.Text.Contains("MZV2") Then
                module_added = New tZAC
                module_added.tipo_zac = "V2"
                module_added = AddZAC(slot_number, slots, focusedNode.Bus, "MZV2", plant.Id)
                ProjMan.save_zac(focusedNode.PlantId, module_added)

            ElseIf sender.Text.Contains("MZAB-VA") Then
                module_added = New tZAC
                module_added.tipo_zac = "AB"
                module_added = AddZAC(slot_number, slots, focusedNode.Bus, "MZAB", plant.Id)
                ProjMan.save_zac(focusedNode.PlantId, module_added)

            ElseIf sender.Text.Contains("MIU-VA") Then
                module_added = New tMIU
                module_added = AddMIU(slot_number, slots, focusedNode.Bus, plant.Id)
                ProjMan.save_miu(focusedNode.PlantId, module_added)

            ElseIf sender.Text.Contains("MCM-VA") Then
                module_added = New tMML
                module_added = AddMML(slot_number, slots, focusedNode.Bus, plant.Id)
                ProjMan.save_mml(focusedNode.PlantId, module_added)

            End If

            ' Groups are refreshed after every call, even when the Text matched no module type.
            updatALLGroup()
            ' Add the module to the tree
            If Not module_added Is Nothing Then
                ComponentTreeList.AddMZX(module_added, focusedNode)
                LoggerHelper.LogActivity($"Module added successfully: {module_added.GetType().Name}, Node: {focusedNode.Name}, Bus: {focusedNode.Bus}")
            End If

        Catch ex As Exception
            LoggerHelper.LogError("Error adding module to tree: " & ex.Message)
            FlyoutMessageHelper.Show("Error", "An error occurred while adding the module to the tree.", FlyoutMessageHelper.FlyoutMessageType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a CEV component by handing the menu Text and the plant id to configureCEVComponent,
    ''' after the same level and plant checks used for consoles.
    ''' </summary>
    Private Sub AddCevComponentToTree(sender As Object, e As EventArgs) Handles ComponentTreeList.AddCevComponentToTree
        Try
            ' Get focused node information
            Dim focusedNode As FocusedNodeInfo = ComponentTreeList.FocusedValue()

            ' Root-level nodes and unknown plants end the handler without any notice.
            If focusedNode.Level = 0 Then
                Return
            End If

            Dim maybePlant As tPLANT? = ProjMan.myAudio.FindPlantByPlantId(focusedNode.PlantId)

            If Not maybePlant.HasValue Then
                Return
            End If

            ' Handle different component types through the configureCEVComponent method
            Dim Item As ToolStripItem = CType(sender, ToolStripItem)

            ' Get next available keyboard ID
            Dim kbd_id As String = CStr(CType(maybePlant, tPLANT).get_valid_kbd_id(0)(0))

            ' Configure and add the CEV component
            configureCEVComponent(sender.Text, focusedNode.PlantId)

        Catch ex As Exception
            ' Failures inside configureCEVComponent are logged and reported here with a generic
            ' notice.
            LoggerHelper.LogError("Error adding cev module to tree: " & ex.Message)
            FlyoutMessageHelper.Show("Error", "An error occurred while adding the cev module to the tree.", FlyoutMessageHelper.FlyoutMessageType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Creates a new plant through addRack and shows it in the tree.
    ''' </summary>
    Private Sub AddNewPlant(sender As Object, e As EventArgs) Handles ComponentTreeList.AddNewPlant
        Try
            ' Create a new plant/rack component
            addRack()
            Dim focusedNode As DevExpress.XtraTreeList.Nodes.TreeListNode = ComponentTreeList.TreeList.FocusedNode

            ' The tree is updated with the last entry of plant_list, so this relies on addRack
            ' appending the new plant at the end of that list.
            ComponentTreeList.UpdateValue(ProjMan.myAudio.PLANT.Last())
            Dim myplant = ProjMan.myAudio.PLANT.Last()

        Catch ex As Exception
            ' Errors from addRack or the tree update are logged and shown as a generic notice,
            ' leaving whatever addRack already changed in place.
            LoggerHelper.Log.Error("Error adding new plant: " & ex.Message)
            FlyoutMessageHelper.Show("Error", "An error occurred while adding the new plant.", FlyoutMessageHelper.FlyoutMessageType.Error)
        End Try
    End Sub


End Class
