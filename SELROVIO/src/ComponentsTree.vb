Imports System.ComponentModel
Imports DevExpress.XtraTreeList.Nodes
Imports TORVEREX

Public Class ComponentsTree
    Inherits BindingList(Of NodeTree)

    Public Sub New()
        ' Every other member assumes item 0 is the root node, so the list is never left empty; the
        ' constructor builds that root at once.
        ClearAll()
    End Sub

    ''' <summary>
    ''' Drops the whole tree and puts back a single root node with an empty name and its own child
    ''' list, where all site nodes are attached.
    ''' </summary>
    Public Sub ClearAll()
        Clear()
        Add(New NodeTree With {
            .TypeComponent = TypeComponent.Root,
            .Level = TreeNodeLevel.Root,
            .Image = NodeTree.findImage(TypeComponent.Root),
            .ParentBus = -2,
            .Name = "",
            .Childs = New BindingList(Of NodeTree)
        })
    End Sub

    ''' <summary>
    ''' Appends one child to the root for each plant in the project, without clearing existing
    ''' children, so call ClearAll first to avoid listing a plant twice.
    ''' </summary>
    Public Sub Populate(Optional projectName As String = "")
        Try

            ' In strict EN54 mode the root caption is prefixed, so project "Hall" shows as "EN54 -
            ' Hall"; an empty project name leaves the root caption unchanged.
            If Not Funzioni.ProjMan.get_project_info().strictEN54 Then

                If Not String.IsNullOrEmpty(Funzioni.ProjMan.get_project_info().projname) Then
                    MyBase.Item(0).Name = Funzioni.ProjMan.get_project_info().projname
                End If

            Else

                If Not String.IsNullOrEmpty(Funzioni.ProjMan.get_project_info().projname) Then
                    MyBase.Item(0).Name = "EN54" & " - " & Funzioni.ProjMan.get_project_info().projname
                End If

            End If

            ' Each NodeTree built from a plant fills in that plant's own subtree; this loop only
            ' attaches it under the root.
            For Each plant As plant.tPLANT In Funzioni.ProjMan.myAudio.PLANT
                Dim x = New NodeTree(plant)
                MyBase.Item(0).Childs.Add(x)
            Next

        Catch ex As Exception
            ' Any failure is reported in an alert and not rethrown, and plants already added
            ' before the failure remain in the tree.
            AlertHelper.Show("error", "An error occurred while populating the tree: " & ex.Message, True, False)
        End Try
    End Sub

    Public Sub UpdatePlant(element As plant.tPLANT)
        ' The plant is added only when no node with its id is found, so repeated calls do not
        ' add it again.
        If MyBase.Item(0).Childs.FirstOrDefault(Function(x) x.PlantId = element.Id) Is Nothing Then
            MyBase.Item(0).Childs.Add(New NodeTree(element))
        End If
    End Sub

    Public Sub UpdateElementLock(element As plant.tPLANT)

        ' Plant nodes are matched by PlantId among the root's direct children, and a plant that is
        ' not in the tree is ignored.
        Dim plantNode = MyBase.Item(0).Childs.FirstOrDefault(Function(x) x.PlantId = element.Id)

        If plantNode IsNot Nothing Then
            ' The master plant gets fixed master icons, while other plants get icons that
            ' PlantImageHelper picks from the plant id, each in an unlocked or locked form
            ' depending on LoggedIn.
            If element.IsMaster Then
                plantNode.Image = If(element.LoggedIn, My.Resources.GlobalResources.MasterUnLocked, My.Resources.GlobalResources.MasterLocked)
            Else
                plantNode.Image =
                    If(element.LoggedIn,
                       PlantImageHelper.GetSlaveUnlockedImage(element.Id),
                       PlantImageHelper.GetSlavelockedImage(element.Id))
            End If
        End If
    End Sub

    Public Sub RemoveNode(element As plant.tPLANT)
        ' Removal matches the plant's name against the root's direct children only.
        Dim plantNode = MyBase.Item(0).Childs.FirstOrDefault(Function(x) x.Name Is element.GetName)

        If plantNode IsNot Nothing Then
            MyBase.Item(0).Childs.Remove(plantNode)
        End If
    End Sub

    Public Sub AddEV8Z(element As EcuModule.Ecu, plantId As Integer)
        ' First throws if no plant node has this id, so the plant must already be in the tree.
        Dim plantNode = MyBase.Item(0).Childs.First(Function(x) x.PlantId = plantId)
        plantNode.Childs.Add(plantNode.AddMX8(element, plantId))

        ' After the controller is added, the children are rebuilt in model order; OrderBy is
        ' stable, so nodes of equal rank keep their insertion order.
        plantNode.Childs = New BindingList(Of NodeTree)(
            plantNode.Childs.OrderBy(Function(x) GetSortOrder(x.TypeComponent)).ToList()
        )
    End Sub

    ''' <summary>
    ''' Ranks a component type by the model code found in its text; lower ranks sort first.
    ''' </summary>
    Private Function GetSortOrder(device As Object) As Integer
        Dim typeName = device.ToString()

        ' An empty or unrecognised type gets 99, so it sorts after every known model.
        If String.IsNullOrEmpty(typeName) Then Return 99

        Select Case True
            Case typeName.ToUpper().Contains("EV6Z") : Return 1
            Case typeName.Contains("EV8Z") : Return 2
            ' VVFP must be tested before VVF because "VVFP" also contains "VVF": for "KBVVFP",
            ' this case returns 3, where the VVF case alone would give 4.
            Case typeName.ToUpper().Contains("VVFP") : Return 3
            Case typeName.ToUpper().Contains("VVF") : Return 4
            Case typeName.ToUpper().Contains("ISP") : Return 5
            Case typeName.ToUpper().Contains("BM7T") : Return 6
            Case typeName.ToUpper().Contains("BM1T") : Return 7
            Case typeName.ToUpper().Contains("BMD") : Return 8
            Case typeName.ToUpper().Contains("ATI") : Return 9
            Case Else : Return 99
        End Select
    End Function

    ''' <summary>
    ''' The keyboard container is the plant child with level Keyboard and type NONE, as AddKeyboard
    ''' creates it, and it is removed only when it has no keyboards left.
    ''' </summary>
    Friend Sub CleanupEmptyKeyboardSection(plantId As Integer)
        Dim plantNode = MyBase.Item(0).Childs.FirstOrDefault(Function(x) x.PlantId = plantId)
        If plantNode Is Nothing Then Return

        Dim keyboardNode = plantNode.Childs.FirstOrDefault(Function(x)
                                                               Return x.Level = TreeNodeLevel.Keyboard AndAlso x.TypeComponent = TypeComponent.NONE
                                                           End Function)

        If keyboardNode IsNot Nothing Then
            If keyboardNode.Childs Is Nothing OrElse keyboardNode.Childs.Count = 0 Then
                plantNode.Childs.Remove(keyboardNode)
            End If
        End If
    End Sub

    Friend Sub AddKeyboard(element As Keyboards.Keyboard?, plantId As Integer)

        ' Throws if the plant is not in the tree.
        Dim plantNode = MyBase.Item(0).Childs.First(Function(x) x.PlantId = plantId)

        Dim kbdNode = plantNode.Childs.FirstOrDefault(Function(x)
                                                          Return x.Level = TreeNodeLevel.Keyboard AndAlso
                                                       x.TypeComponent = TypeComponent.NONE
                                                      End Function)

        ' The "Keyboards" container is created on demand for the first keyboard of a plant, and
        ' later keyboards reuse it.
        If kbdNode Is Nothing Then
            kbdNode = New NodeTree With {
            .Name = "Keyboards",
            .Level = TreeNodeLevel.Keyboard,
            .TypeComponent = TypeComponent.NONE,
            .PlantId = plantId,
            .ParentBus = plantId.ToString,
            .Childs = New BindingList(Of NodeTree),
            .Image = NodeTree.findImage(TypeComponent.KBD1)
            }

            plantNode.Childs.Add(kbdNode)
        End If

        ' The plant node builds the keyboard entry, which is nested under the container rather
        ' than directly under the plant.
        kbdNode.Childs.Add(plantNode.AddKeyboard(element, plantId, False))
    End Sub

    Friend Sub AddMZX(element As Object, selNode As FocusedNodeInfo)
        ' Me(selNode) goes through the default Find property, so the selected node must resolve to
        ' a tree node.
        Dim _treeNode = Me(selNode)
        _treeNode.Childs.Add(_treeNode.AddModule(element, selNode.PlantId, selNode.Type))
    End Sub

    Friend Sub AddMML(element As MmlModule.MmlBus?, plantId As Integer)

        Dim plantNode = MyBase.Item(0).Childs.First(Function(x) x.PlantId = plantId)

        ' Unlike AddEV8Z, MML and MIU nodes are appended directly under the plant without
        ' re-sorting.
        plantNode.Childs.Add(plantNode.AddMML(element, plantId))
    End Sub

    Friend Sub AddMIU(element As MiuModule.MiuBus?, plantId As Integer)
        Dim plantNode = MyBase.Item(0).Childs.First(Function(x) x.PlantId = plantId)
        plantNode.Childs.Add(plantNode.AddMIU(element, plantId))
    End Sub

    ''' <summary>
    ''' Check if the node slot can host a music module
    ''' </summary>
    Public Function IsMusicSlot(node As NodeTree) As TreeNodeLevel
        ' Returns SlotCouldMusic when the node already has that level or its component holds an
        ' audio module; every other path ends by returning Slot.
        Dim slot As NodeTree = Nothing
        Select Case node.Level
            Case TreeNodeLevel.Component
                slot = node

            Case TreeNodeLevel.Slot
                ' For a slot, this searches the plant node's children for the node on the same plant
                ' whose Bus equals the slot's ParentBus.
                slot = MyBase.Item(0).Childs.FirstOrDefault(Function(p) p.PlantId = node.PlantId)?.Childs?.FirstOrDefault(Function(x)
                                             Return x.PlantId = node.PlantId AndAlso
                                                    x.Bus = node.ParentBus
                                         End Function)

            Case TreeNodeLevel.SlotCouldMusic
                Return TreeNodeLevel.SlotCouldMusic
        End Select

        If slot Is Nothing Then Return TreeNodeLevel.Slot

        'check if there is an audio module inside the slot
        Dim slotsList = slot.Childs.ToList()
        If slotsList.Any(Function(x) x.Name.Contains("ZAB") Or
                         x.Name.Contains("ZA")) Then Return TreeNodeLevel.SlotCouldMusic

        Return TreeNodeLevel.Slot
    End Function

    Public Function GetPassword(node As TreeListNode) As String
        ' Returns the password of the plant whose id equals the node's PlantId; a node with
        ' PlantId 0, or with no matching plant, yields Nothing.
        For Each nd As plant.tPLANT In Funzioni.ProjMan.myAudio.PLANT

            Dim x = node.GetValue("PlantId")
            ' if a node of the tree lists is a plant.... his id is not 0 ( zero because each node 
            ' is related to a type of component and it is not a plant...)

            If node.GetValue("PlantId") = nd.Id AndAlso node.GetValue("PlantId") <> 0 Then
                Return nd.Info.Password
            Else
                Continue For
            End If
        Next

        Return Nothing
    End Function

    Friend Default ReadOnly Property Find(oldNode As FocusedNodeInfo) As NodeTree
        Get
            ' The root maps to no editable node, and rack-level selections map to the plant node
            ' itself.
            If oldNode.Level = TreeNodeLevel.Root Then Return Nothing
            If oldNode.Level = TreeNodeLevel.Rack Then
                Return MyBase.Item(0).Childs.FirstOrDefault(
                    Function(y)
                        Return (y.PlantId = oldNode.PlantId)
                    End Function)

            ElseIf oldNode.Level = TreeNodeLevel.Keyboard Or
                      oldNode.Level = TreeNodeLevel.Component Then

                ' Keyboards and components are found by Bus among the plant's direct children.
                Return MyBase.Item(0).Childs.FirstOrDefault(
                    Function(x) x.PlantId = oldNode.PlantId).Childs.FirstOrDefault(
                    Function(y) y.Bus = oldNode.Bus)

            ElseIf oldNode.Level = TreeNodeLevel.Slot OrElse oldNode.Level = TreeNodeLevel.SlotCouldMusic Then

                ' The parent component's bus is the slot bus with its last segment replaced by 1:
                ' "2:3:5" becomes "2:3:1", and a bus with no colon gives "1".
                Dim busStr As String = oldNode.Bus.Substring(0, oldNode.Bus.LastIndexOf(":") + 1) & "1"
                Dim plantNode = MyBase.Item(0).Childs.FirstOrDefault(Function(x) x.PlantId = oldNode.PlantId)

                ' KBVVF slots are looked up under the plant's EV6Z node instead of under the
                ' component found from busStr.
                If oldNode.Type = TypeComponent.KBVVF Then
                    Return plantNode.Childs.FirstOrDefault(Function(x) x.TypeComponent = TypeComponent.EV6Z).Childs.FirstOrDefault(Function(z) z.Bus = oldNode.Bus)
                Else
                    Return plantNode.Childs.FirstOrDefault(Function(y) y.Bus = busStr).Childs.FirstOrDefault(Function(z) z.Bus = oldNode.Bus)
                End If

            End If

            ' Levels not handled above yield Nothing.
            Return Nothing
        End Get
    End Property

End Class
