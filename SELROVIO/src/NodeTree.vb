Imports TORVEREX

''' <summary>
''' One node of the device tree, used at every level: installation, controller, keyboard group, slot
''' module and keypad. The same class holds the data and the builders that fill it, and a whole
''' installation subtree is built at once through the constructor that takes a plant.
''' </summary>
Public Class NodeTree

    Public Property Image As Image
    Public Property PlantId As Integer
    Public Property Level As TreeNodeLevel
    Public Property Name As String
    ''' <summary>
    ''' Bus address of the device, as taken from the device record; the module builders split it on
    ''' ":" and read its third segment as the slot number. It stays Nothing for installation and
    ''' keyboard-group nodes.
    ''' </summary>
    Public Property Bus As String
    ''' <summary>
    ''' Link to the parent. Controllers, keypads and the keyboard group store the plant id as text
    ''' here, while slot modules store the bus of the controller that holds them.
    ''' </summary>
    Public Property ParentBus As String
    Public Property TypeComponent As TypeComponent
    ''' <summary>
    ''' Set only on slot modules, to EV6Z or EV8Z for the built-in builders or to the caller's value
    ''' in AddModule, so a slot can tell which kind of controller it sits in.
    ''' </summary>
    Public Property ParentType As TypeComponent

    ''' <summary>
    ''' Left Nothing on leaf nodes such as modules and keypads; only installation, controller and
    ''' keyboard-group nodes create a list.
    ''' </summary>
    Public Property Childs As Global.System.ComponentModel.BindingList(Of NodeTree)

    Sub New()
    End Sub
    ''' <summary>
    ''' Builds the whole installation subtree in a fixed order: the main controller first, then the
    ''' expansion controllers in list order, then the keypads. The keypad step relies on the main
    ''' controller already being in Childs.
    ''' </summary>
    Sub New(ByRef element As plant.tPLANT)
        ' The installation icon depends on the master flag and the login state: a logged-in plant
        ' shows the unlocked icon, any other plant shows the locked one.
        If element.IsMaster Then
            Image = If(element.LoggedIn, My.Resources.GlobalResources.MasterUnLocked, My.Resources.GlobalResources.MasterLocked)
        Else
            Image = If(element.LoggedIn, PlantImageHelper.GetSlaveUnlockedImage(element.Id), PlantImageHelper.GetSlavelockedImage(element.Id))
        End If
        Me.Name = element.GetName
        Me.PlantId = element.Id
        Me.Level = TreeNodeLevel.Rack
        TypeComponent = Global.SELROVIO.TypeComponent.Rack
        Childs = New Global.System.ComponentModel.BindingList(Of NodeTree)
        Childs.Add(addMX6(element.plant_slu, element.Id))

        If element.lista_ecu.Count > 0 Then
            For Each ecu In element.lista_ecu
                Childs.Add(AddMX8(ecu, element.Id))
            Next
        End If
        ' Keypads are optional: a Nothing or empty list leaves the node without a keyboard group.
        If Not element.tastiere Is Nothing AndAlso Not element.tastiere.Count = 0 Then
            For Each tst In element.tastiere
                ' In Meta2 projects, KBVVF keypads are listed as slots of the main controller and
                ' not under the keyboard group.
                If Funzioni.ProjMan.get_project_info().projectType = ProjectInfoModule.ProjectType.Meta2 AndAlso tst.type = header.KbdType.KBVVF Then
                    Childs.FirstOrDefault(Function(x) x.TypeComponent = Global.SELROVIO.TypeComponent.EV6Z).Childs.Add(AddKeyboard(tst, element.Id, True))
                Else
                    ' Find-or-create of one shared "Keyboards" group node. It is made only when
                    ' the first non-slot keypad appears, so an installation with only slot keypads
                    ' gets no empty group; TypeComponent NONE keeps it apart from a device that
                    ' happens to be named "Keyboards".
                    Dim ChildKey = Childs.FirstOrDefault(Function(x) x.Name = "Keyboards" AndAlso x.TypeComponent = TypeComponent.NONE)
                    If ChildKey Is Nothing Then
                        ChildKey = New NodeTree With {
                            .Name = "Keyboards",
                            .PlantId = element.Id,
                            .TypeComponent = Global.SELROVIO.TypeComponent.NONE,
                            .Level = TreeNodeLevel.Keyboard,
                            .ParentBus = element.Id.ToString(),
                            .Childs = New Global.System.ComponentModel.BindingList(Of NodeTree),
                            .Image = CType(NodeTree.findImage(Global.SELROVIO.TypeComponent.KBD1), Image)
                        }
                        Childs.Add(ChildKey)
                    End If
                    ChildKey.Childs.Add(AddKeyboard(tst, element.Id, False))

                End If

            Next
        End If
    End Sub
    ''' <summary>
    ''' Builds a keypad leaf node. The IsSlot flag changes only the Level, Slot or Keyboard; every
    ''' other property is the same in both branches.
    ''' </summary>
    Friend Function AddKeyboard(element As Keyboards.Keyboard?, plantId As Integer, IsSlot As Boolean) As NodeTree
        Dim myType As TypeComponent
        ' When element is Nothing or its type matches no case, myType keeps the default value of
        ' TypeComponent, and Bus and Name become Nothing through the null-conditional access.
        Select Case element?.type
            Case header.KbdType.KBVVFP
                myType = TypeComponent.KBVVFP
            Case header.KbdType.KBVVF
                myType = TypeComponent.KBVVF
            Case header.KbdType.KBISP1000
                myType = TypeComponent.KBISP1000
            Case header.KbdType.KBATI1000
                myType = TypeComponent.KBATI1000
            Case header.KbdType.KBD1
                myType = TypeComponent.KBD1
            Case header.KbdType.BM1V2
                myType = TypeComponent.BM1V2
            Case header.KbdType.BMD2
                myType = TypeComponent.BMD2
            Case header.KbdType.KBD6
                myType = TypeComponent.KBD6
            Case header.KbdType.KBDD
                myType = TypeComponent.KBDD
            Case header.KbdType.BM7V2
                myType = TypeComponent.BM7V2
        End Select
        Dim newNode As New NodeTree

        If IsSlot Then
            newNode = New NodeTree With {
                    .TypeComponent = myType,
                    .Level = TreeNodeLevel.Slot,
                    .Image = CType(NodeTree.findImage(myType), Image),
                    .ParentBus = plantId.ToString,
                    .Bus = element?.get_busid(),
                    .Name = element?.name,
                    .PlantId = plantId
                }
        Else
            newNode = New NodeTree With {
                .TypeComponent = myType,
                .Level = TreeNodeLevel.Keyboard,
                .Image = CType(NodeTree.findImage(myType), Image),
                .ParentBus = plantId.ToString,
                .Bus = element?.get_busid(),
                .Name = element?.name,
                .PlantId = plantId
                }
        End If
        Return newNode
    End Function

    ''' <summary>
    ''' Builds one slot-module node from an untyped record. Its members are resolved at run time, so
    ''' each record kind must have the fields read in its branch; a record of any other kind gives
    ''' Nothing.
    ''' </summary>
    Friend Function AddModule(slot As Object, plantId As Integer, parentType As TypeComponent) As NodeTree
        Dim indexSlot As Integer = 1
        Dim myName As String
        Dim myLevel = TreeNodeLevel.Slot

        Dim plantNameVar = Funzioni.ProjMan.get_plant(plantId).GetName
        Dim updateZones = Funzioni.ProjMan.UpdatedZones
        Dim myType As TypeComponent

        ' The shown name ends with the bus slot index minus one. For example, bus "1:2:5" splits
        ' to "5", which gives 4 and a name such as "Zone (4)".
        If slot.GetType Is GetType(ZacModule.ZacZone) Then
            myLevel = TreeNodeLevel.SlotCouldMusic
            myName = slot.bus
            indexSlot = Convert.ToInt32(slot.bus.Split(":")(2)) - 1
            ' The kind of module comes from tipo_zac: "AB" gives MZAB, "A" gives MZA and "V2"
            ' gives MZV2. Any other value leaves the enum default.
            If slot.tipo_zac = "AB" Then
                myType = TypeComponent.MZAB
            ElseIf slot.tipo_zac = "A" Then
                myType = TypeComponent.MZA
            ElseIf slot.tipo_zac = "V2" Then
                myType = TypeComponent.MZV2
            End If

            slot.bus.Split(":")

            Return New NodeTree With {
                .TypeComponent = myType,
                .Level = myLevel,
                .Image = CType(NodeTree.findImage(myType), Image),
                .ParentBus = plantId.ToString,
                .Bus = myName,
                .Name = $"{slot.name} ({indexSlot})",
                .PlantId = plantId,
                .ParentType = parentType
            }
        ElseIf slot.GetType Is GetType(MmlModule.MmlBus) Then
            ' MML records carry their address in fakeBus, and that value is used both as the bus
            ' and as the source of the slot index.
            myName = slot.fakeBus
            myLevel = TreeNodeLevel.SlotCouldMusic
            myType = TypeComponent.MCM
            indexSlot = Convert.ToInt32(slot.fakebus.Split(":")(2)) - 1

            Return New NodeTree With {
                .TypeComponent = myType,
                .Level = myLevel,
                .Image = CType(NodeTree.findImage(myType), Image),
                .ParentBus = plantId.ToString,
                .Bus = myName,
                .Name = $"{slot?.name} ({indexSlot})",
                .PlantId = plantId,
                .ParentType = parentType
            }
        ElseIf slot.GetType Is GetType(MiuModule.MiuBus) Then
            ' MIU modules keep the Slot level, while ZAC and MML modules use SlotCouldMusic.
            myName = slot.bus
            myType = TypeComponent.MIU
            indexSlot = Convert.ToInt32(slot.bus.Split(":")(2)) - 1

            Return New NodeTree With {
                .TypeComponent = myType,
                .Level = myLevel,
                .Image = CType(NodeTree.findImage(myType), Image),
                .ParentBus = plantId.ToString,
                .Bus = myName,
                .Name = $"{slot?.name} ({indexSlot})",
                .PlantId = plantId,
                .ParentType = parentType
            }
        Else
            Return Nothing
        End If
    End Function
    Friend Function AddMML(element As MmlModule.MmlBus?, plantId As Integer) As NodeTree
        Return New NodeTree()
    End Function


    Friend Function AddMIU(element As MiuModule.MiuBus?, plantId As Integer) As NodeTree
        Dim myType As TypeComponent = TypeComponent.MIU
        Dim myName As String
        Dim myLevel = TreeNodeLevel.Slot


        Return New NodeTree With {
            .TypeComponent = myType,
            .Level = myLevel,
            .Image = CType(NodeTree.findImage(myType), Image),
            .ParentBus = plantId.ToString,
            .Bus = element?.bus,
            .Name = element?.name,
            .PlantId = plantId
        }
    End Function

    ''' <summary>
    ''' Builds an expansion-controller node with its slot modules sorted by bus slot index.
    ''' </summary>
    Public Function AddMX8(element As EcuModule.Ecu, plantId As Integer)
        ' An unnamed controller is named from the second bus segment. For example, bus "0:3:0"
        ' gives "MX8 3".
        Dim ComponentName As String = If(String.IsNullOrEmpty(element.name), "MX8 " + element.bus.Split(":")(1), element.name)

        Dim newNode As New NodeTree With {
            .TypeComponent = TypeComponent.EV8Z,
            .Level = TreeNodeLevel.Component,
            .Image = CType(NodeTree.findImage(TypeComponent.EV8Z), Image),
            .ParentBus = plantId.ToString,
            .Bus = element.bus,
            .Name = ComponentName,
            .PlantId = plantId,
            .Childs = New Global.System.ComponentModel.BindingList(Of NodeTree)
        }
        ' The children are gathered in a temporary list and sorted before they enter Childs, so
        ' the list the tree binds to holds them already in bus-index order.
        Dim childs As New List(Of NodeTree)
        For Each entry As DictionaryEntry In element.slot
            Dim bus = String.Empty
            Dim level = TreeNodeLevel.Slot
            Dim type As TypeComponent
            If entry.Value.GetType Is GetType(ZacModule.ZacZone) Then
                level = TreeNodeLevel.SlotCouldMusic
                bus = entry.Value.bus
                If entry.Value.tipo_zac = "AB" Then
                    type = TypeComponent.MZAB
                ElseIf entry.Value.tipo_zac = "A" Then
                    type = TypeComponent.MZA
                ElseIf entry.Value.tipo_zac = "V2" Then
                    type = TypeComponent.MZV2
                End If
            ElseIf entry.Value.GetType Is GetType(MmlModule.MmlBus) Then
                bus = entry.Value.fakeBus
                level = TreeNodeLevel.SlotCouldMusic
                type = TypeComponent.MCM
            ElseIf entry.Value.GetType Is GetType(MiuModule.MiuBus) Then
                bus = entry.Value.bus
                type = TypeComponent.MIU
            End If
            Dim key As String

            ' The slot index comes from the last bus segment, after ":" is turned into "_". For
            ' example, "1:2:7" becomes "1_2_7", whose last part is "7", giving a label suffix of
            ' 6. Here the label comes from the bus, unlike in addMX6.
            If entry.Value.GetType Is GetType(MmlModule.MmlBus) Then
                key = entry.Value.fakebus.Replace(":", "_")
            Else
                key = entry.Value.bus.Replace(":", "_")
            End If
            Dim parts As String() = key.Split("_")
            Dim indexSlot As Integer = CDbl(parts(parts.Length - 1)) - 1
            Dim childName = $"{entry.Value.name} ({indexSlot})"
            ' A module's ParentBus is the controller's own bus and not the plant id, which ties
            ' each slot to its controller.
            childs.Add(New NodeTree With {
                       .TypeComponent = type,
                       .Level = level,
                       .Image = CType(NodeTree.findImage(type), Image),
                       .ParentBus = newNode.Bus,
                       .Bus = bus,
                       .PlantId = plantId,
                       .Name = childName,
                       .ParentType = TypeComponent.EV8Z
                       })
            indexSlot += 1
        Next

        ' The third bus segment is the sort key, and a child with a Nothing bus goes last through
        ' Integer.MaxValue. A bus with fewer than three segments would throw at this point.
        Dim sortedList As List(Of NodeTree) = childs.OrderBy(Function(c) If(c.Bus IsNot Nothing, Convert.ToInt32(c.Bus.Split(":")(2)), Integer.MaxValue)).ToList

        For Each child In sortedList
            newNode.Childs.Add(child)

        Next


        Return newNode

    End Function
    ''' <summary>
    ''' Builds the main-controller node. Its slots are ordered by dictionary key, and each is
    ''' labelled with a running counter that starts at 1, not with its bus index.
    ''' </summary>
    Private Function addMX6(plant_slu As SluDevice.SluRecord, plantId As Integer) As NodeTree
        Dim newChild As New NodeTree With {
            .TypeComponent = TypeComponent.EV6Z,
            .Level = TreeNodeLevel.Component,
            .Image = CType(NodeTree.findImage(TypeComponent.EV6Z), Image),
            .ParentBus = plantId.ToString,
            .Bus = plant_slu.bus,
            .Name = plant_slu.name.ToString(),
            .PlantId = plantId,
            .Childs = New Global.System.ComponentModel.BindingList(Of NodeTree)
            }
        Dim firstElement = True
        Dim indexSlot = 1
        ' The DictionaryEntry keys are compared through the default comparer, so all keys in
        ' plant_slu.slot must be of one comparable type.
        Dim sortedSlots As List(Of DictionaryEntry) =
                plant_slu.slot.Cast(Of DictionaryEntry).OrderBy(Function(entry) entry.Key).ToList()

        For Each entry In sortedSlots
            Dim level = TreeNodeLevel.Slot
            Dim type As TypeComponent = Nothing
            Dim bus As String = Nothing
            If entry.Value.GetType Is GetType(ZacModule.ZacZone) Then
                If firstElement Then firstElement = False
                level = TreeNodeLevel.SlotCouldMusic
                bus = entry.Value.bus
                If entry.Value.tipo_zac = "AB" Then
                    type = TypeComponent.MZAB
                ElseIf entry.Value.tipo_zac = "A" Then
                    type = TypeComponent.MZA
                ElseIf entry.Value.tipo_zac = "V2" Then
                    type = TypeComponent.MZV2
                End If

            ElseIf entry.Value.GetType Is GetType(MmlModule.MmlBus) Then
                bus = entry.Value.fakeBus
                level = TreeNodeLevel.SlotCouldMusic
                type = TypeComponent.MCM
            ElseIf entry.Value.GetType Is GetType(MiuModule.MiuBus) Then
                bus = entry.Value.bus
                type = TypeComponent.MIU
            End If
            ' A slot whose value is none of the three known record types still gets a node, with a
            ' Nothing bus and the default type.
            newChild.Childs.Add(New NodeTree With {
                            .TypeComponent = type,
                            .Level = level,
                            .Image = CType(NodeTree.findImage(type), Image),
                            .ParentType = TypeComponent.EV6Z,
                            .ParentBus = newChild.Bus,
                            .Bus = bus,
                            .PlantId = plantId,
                            .Name = $"{entry.Value.name} ({indexSlot})"
                        })
            indexSlot += 1
        Next
        Return newChild
    End Function

    ''' <summary>
    ''' Makes the icon for a device type. Root gets a product icon chosen by the configured software
    ''' type: 0 and 2 give bitmaps scaled to 50×50, and any other value gives the blueprint image.
    ''' </summary>
    Public Shared Function findImage(deviceType As TypeComponent)
        Dim myImage As Image
        Select Case deviceType
            Case TypeComponent.Root
                If AppConfiguration.LoadSoftwareType() = 0 Then
                    myImage = New Bitmap(My.Resources.GlobalResources.Icona_Voice_Manager, New Size(50, 50))
                ElseIf AppConfiguration.LoadSoftwareType() = 2 Then
                    myImage = New Bitmap(My.Resources.GlobalResources.img_notifier, New Size(50, 50))
                Else
                    myImage = My.Resources.GlobalResources.blueprint
                End If

            ' Every type other than Root gets a new 60×40 transparent bitmap with a black "_"
            ' drawn at (20,10), so nodes of different device types all get the same picture.
            Case Else
                Dim textureImage As Bitmap = New Bitmap(60, 40)
                Using gra As Graphics = Graphics.FromImage(textureImage)
                    gra.Clear(Color.Transparent)
                    Using myFont As New Font("Arial", 16, FontStyle.Bold)
                        gra.DrawString("_", myFont, Brushes.Black, New PointF(20, 10))
                    End Using
                End Using
                myImage = textureImage
        End Select

        Return myImage
    End Function
End Class
