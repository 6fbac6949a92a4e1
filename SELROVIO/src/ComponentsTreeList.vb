Imports System.Net.NetworkInformation
Imports DevExpress.XtraLayout
Imports System.Windows.Forms.TreeView
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports TORVEREX
Imports TORVEREX.dpm
Imports TORVEREX.i18n
Imports TORVEREX.kea
Imports TORVEREX.kea.flash
Imports TORVEREX.Funzioni
Imports TORVEREX.UI
Imports TORVEREX.csv
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraEditors
Imports DevExpress.Utils.Base
Imports DevExpress.XtraBars.Docking2010.Views.WindowsUI
Imports DevExpress.XtraBars.Docking2010.Views
Imports System.Drawing
Imports DevExpress.Utils
Imports SELROVIO.Tree

''' <summary>
''' The tree's DataSource is the ComponentsTree in Model, so every method that changes content edits
''' the model or the project through ProjMan and then calls RefreshDataSource for the grid to
''' re-read it. Menu visibility is not fixed: AddChildClicked recomputes it from the focused node
''' just before MouseUp shows the menu. Copy and Duplicate both raise CopyDevice, and Paste raises
''' PasteDevice. This class handles those two events itself, in addition to any host subscribers.
''' </summary>
Public Class ComponentsTreeList
    Implements ILocalizable
    ''' <summary>
    ''' Keyboards allowed per plant. AddChildClicked hides Add once a plant's keyboard count
    ''' reaches this value. SaveSettings refuses a duplication when the current count plus the
    ''' requested quantity would be greater than this value.
    ''' </summary>
    Public Const Maximum_keyboard_count = 54

    ''' <summary>
    ''' Written only in the Rack branch of AddChildClicked and read again in the Component branch,
    ''' so the Component branch uses whatever value the last rack-level menu computed (False before
    ''' any).
    ''' </summary>
    Private maxKeyboardReached As Boolean = False
    ''' <summary>
    ''' Set at root level when there are more than 32 plants or the last plant in the list has Id
    ''' 33. While it is True, the rack items (Rack header, New, Import) stay hidden.
    ''' </summary>
    Private maxPlantReached As Boolean = False

    Private firstList As New List(Of String)
    Private secondList As New List(Of String)
    ''' <summary>
    ''' Flyout settings rebuilt on each keyboard copy and passed to the FlyoutDialog constructor.
    ''' </summary>
    Private _property As FlyoutProperties
    Private mainList As New List(Of String)
    ''' <summary>
    ''' Kept as a field because SaveSettings and DiscardSettings run from events of the control
    ''' hosted inside this dialog and must close it.
    ''' </summary>
    Private flyoutDialog As DevExpress.XtraBars.Docking2010.Customization.FlyoutDialog

    ''' <summary>
    ''' Re-raised from TreeList.BeforeFocusNode so the host gets the library's event args, including
    ''' the target node.
    ''' </summary>
    Public Event BeforeFocusNodeChanged As EventHandler(Of DevExpress.XtraTreeList.BeforeFocusNodeEventArgs)

    ''' <summary>
    ''' Bound as the tree's DataSource in the constructor, which replaces this initial instance with
    ''' a fresh one.
    ''' </summary>
    Public Model As New ComponentsTree
    ''' <summary>
    ''' Source zone for Paste, set by OnCopyDevice for any focused node that is not a keyboard.
    ''' PasteZone reads it, and ResetCopiedZone clears it together with isZoneCopied.
    ''' </summary>
    Private copiedZone As FocusedNodeInfo = Nothing
    Private isZoneCopied As Boolean = False

    ''' <summary>
    ''' Set True on every copy, keyboard or zone, and cleared by ResetCopiedKeyboard after a
    ''' successful duplication.
    ''' </summary>
    Private isKeyboardCopied As Boolean = False

    ''' <summary>
    ''' Assigned on every copy before the keyboard/zone branch, so a zone copy overwrites it too.
    ''' SaveSettings uses its Bus and PlantId to find the keyboard to clone.
    ''' </summary>
    Private copiedKeyboard As FocusedNodeInfo = Nothing

    ''' <summary>
    ''' Holds the keyboard built by the latest CloneKeyboard call. It is replaced on every iteration
    ''' of a multi-copy duplication.
    ''' </summary>
    Private PastedKeyboard As Keyboards.Keyboard

    ''' <summary>
    ''' Content of the duplication flyout. A new instance is created on each keyboard copy and
    ''' disposed after the dialog closes. SaveSettings reads SelectedRack and QuantityToDuplicate
    ''' from it while the dialog is still open.
    ''' </summary>
    Private duplicateKeyboardControl As DuplicateKeyboardControl
    ''' <summary>
    ''' Overwritten by IsNodeLocked with the password the model reports for the node being expanded.
    ''' </summary>
    Private password As String


    ''' <summary>
    ''' Attached to the tree in the Load handler. MouseMove and BeforeShow both set the text it
    ''' displays.
    ''' </summary>
    Private WithEvents ToolTipController1 As New DevExpress.Utils.ToolTipController()
    ''' <summary>
    ''' Plant lock state cached by the Rack branch of AddChildClicked and by IsNodeLocked. At rack
    ''' level, Add and Delete are shown only when it is True.
    ''' </summary>
    Private _loggedIn As Boolean

    ''' <summary>
    ''' Bold font for the names of the first three tree levels, created once on first paint.
    ''' </summary>
    Private boldNameFont As Font

    ''' <summary>
    ''' The key, parent and child-list field names are set before DataSource so the tree binds
    ''' hierarchically through the Childs lists. Columns exist only after the DataSource assignment,
    ''' so the index-based column settings must follow it. FocusedValue and HoveredValue read the
    ''' same positions: 1 plant id, 2 level, 3 name, 4 oid, 6 component type, 7 zone type.
    ''' Reordering the model's properties would therefore break both of them.
    ''' </summary>
    Public Sub New()
        Me.InitializeComponent()

        Me.Localize()
        Me.TreeList.KeyFieldName = TreeColumn.Bus.ToString()
        Me.TreeList.ParentFieldName = TreeColumn.ParentBus.ToString()
        Me.TreeList.ChildListFieldName = TreeColumn.Childs.ToString()
        Model = New ComponentsTree()
        ' Assigning the model generates the columns that the following lines address by index.
        Me.TreeList.DataSource = Model
        ' Only columns 0 and 3 stay visible. The hidden columns still carry the values that
        ' FocusedValue and HoveredValue read.
        Me.TreeList.Columns(1).Visible = False
        Me.TreeList.Columns(2).Visible = False
        Me.TreeList.Columns(3).AppearanceCell.Font = New Font("Arial", 11, FontStyle.Regular)
        Me.TreeList.Columns(3).AppearanceCell.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.TreeList.Columns(4).AppearanceCell.Font = New Font("Arial", 12, FontStyle.Regular)
        Me.TreeList.Columns(4).Visible = False
        Me.TreeList.Columns(5).Visible = False
        Me.TreeList.Columns(6).Visible = False
        Me.TreeList.Columns(7).Visible = False
        Me.TreeList.Columns(3).Width = 300
        Me.TreeList.Columns(0).OptionsColumn.ReadOnly = True
        Me.TreeList.Columns(0).OptionsColumn.ShowInCustomizationForm = False
        Me.TreeList.Columns(0).OptionsColumn.AllowEdit = False
        Me.TreeList.Columns(3).OptionsColumn.AllowEdit = False

        ' Relabels the menu items whenever the translator switches culture.
        AddHandler Translator.CultureChanged, AddressOf OnCultureChanged
    End Sub

    Private Sub OnCultureChanged()
        Me.Localize()
    End Sub

    ''' <summary>
    ''' Builds a FocusedNodeInfo from the focused row's hidden and visible cells. If the tree does
    ''' not exist, it returns a root placeholder with -1 ids. busid keeps every oid segment except
    ''' the first and puts the row's plant id in front. For example, plant id 3 and oid "1:5:2"
    ''' split into 1, 5 and 2, drop the 1, and give "3:5:2". When oid is Nothing, busid stays empty.
    ''' </summary>
    Public Function FocusedValue() As FocusedNodeInfo
        If Me.TreeList Is Nothing Then
            Return New FocusedNodeInfo(" ", TreeNodeLevel.Root, -1, TypeComponent.Root, -1, -1, TypeComponent.NONE)
        Else
            Dim node As String = Me.TreeList.GetFocusedRowCellValue(Me.TreeList.Columns(3))
            Dim level As TreeNodeLevel = Me.TreeList.GetFocusedRowCellValue(Me.TreeList.Columns(2))
            Dim plantId = Me.TreeList.GetFocusedRowCellValue(Me.TreeList.Columns(1))
            Dim type As TypeComponent = Me.TreeList.GetFocusedRowCellValue(Me.TreeList.Columns(6))
            Dim oid As String = Me.TreeList.GetFocusedRowCellValue(Me.TreeList.Columns(4))
            Dim typeZone As TypeComponent = Me.TreeList.GetFocusedRowCellValue(Me.TreeList.Columns(7))
            Dim busid As String = ""
            If oid IsNot Nothing Then
                busid = String.Join(":", {plantId}.Concat(oid.ToString().Split(New Char() {":"c}).Skip(1)))
            End If
            Return New FocusedNodeInfo(node, level, plantId, type, oid, busid, typeZone)
        End If

    End Function
    ''' <summary>
    ''' Renames the model node matching oldNode and rebinds it to newNode.Bus. Keyboards sit inside
    ''' a keyboard section (Level Keyboard, TypeComponent NONE) under the plant node of Model(0), so
    ''' they are found by walking there and matching Bus. Other levels use the model's indexer.
    ''' First throws if no plant node has the id. The method returns Nothing when the plant has no
    ''' keyboard section.
    ''' </summary>
    Public Function UpdateNode(oldNode As FocusedNodeInfo, newNode As FocusedNodeInfo)
        Dim focusedNode As NodeTree
        If oldNode.Level = TreeNodeLevel.Keyboard Then
            Dim zoneNode As System.ComponentModel.BindingList(Of NodeTree) = Model.Item(0).Childs.First(Function(x) x.PlantId = oldNode.PlantId).Childs
            Dim keyboardSectionNode As NodeTree = zoneNode.FirstOrDefault(Function(x) x.Level = TreeNodeLevel.Keyboard AndAlso x.TypeComponent = TypeComponent.NONE)
            If keyboardSectionNode Is Nothing Then
                Return Nothing
            End If
            focusedNode = keyboardSectionNode.Childs.FirstOrDefault(Function(k) k.Bus = oldNode.Bus)
        Else
            focusedNode = Model(oldNode)
        End If
        Dim existingIndex As String = ""
        ' A trailing "(n)" on the old name is kept. For example, old "Zone A (3)" with new name
        ' "Lobby" becomes "Lobby (3)", while old "Zone A" simply becomes "Lobby".
        Dim regex As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(oldNode.Name, "\((\d+)\)$")
        If regex.Success Then
            existingIndex = regex.Groups(1).Value
        End If
        If existingIndex <> "" Then
            focusedNode.Name = $"{newNode.Name} ({existingIndex})"
        Else
            focusedNode.Name = newNode.Name
        End If
        focusedNode.Bus = newNode.Bus
        Me.TreeList.RefreshDataSource()
    End Function
    ''' <summary>
    ''' Gives readable labels for the four known project object types. Any other object gets its
    ''' runtime type name, and Nothing gets "Unknown".
    ''' </summary>
    Private Function GetObjectType(obj As Object) As String
        If obj Is Nothing Then
            Return "Unknown"
        ElseIf TypeOf obj Is EcuModule.Ecu Then
            Return "ECU Device"
        ElseIf TypeOf obj Is Keyboards.Keyboard Then
            Return "Keyboard"
        ElseIf TypeOf obj Is plant.tPLANT Then
            Return "Plant"
        ElseIf TypeOf obj Is Selection.DabTable Then
            Return "Selection Object"
        Else
            Return obj.GetType().Name
        End If
    End Function
    ''' <summary>
    ''' Ranks the plant's firmware string by its position in a fixed list and compares that rank
    ''' with the rank of "1.4.X" (3). The "&lt;" is stripped from both sides, so "&lt;1.2.X" and
    ''' "1.2.X" both match index 0. Traced: "1.3.X" gives 2, which is below 3, so False. "1.4.X"
    ''' gives 3, so True. "BMDv2" matches case-insensitively at 4, so True. An unknown string is
    ''' treated as index 0, so False.
    ''' </summary>
    Private Function IsBMDv2Visible(node As FocusedNodeInfo) As Boolean
        ' Get the firmware version for the plant of the focused node
        Dim fwVersion = Funzioni.ProjMan.get_plant_list().Find(Function(x) x.Id = node.PlantId).GetInfo.FirmwareVersion

        If fwVersion IsNot Nothing Then
            ' Normalize firmware version string: remove leading "<" and trim whitespace
            Dim normalizedFwVersion As String = fwVersion.Replace("<", "").Trim().ToUpper()

            ' Define firmware version values (based on the ordinal position in the array)
            Dim fwValues As New List(Of String) From {"<1.2.X", "1.2.X", "1.3.X", "1.4.X", "BMDv2"}

            ' Find the index of the normalized firmware version in the list
            ' If not found, use a default value (position 0)
            Dim currentFwIndex As Integer = fwValues.FindIndex(Function(v) v.Replace("<", "").ToUpper() = normalizedFwVersion)
            ' Unrecognised firmware strings rank lowest.
            If currentFwIndex < 0 Then
                currentFwIndex = 0
            End If

            ' Get the index of the "1.4.X" version
            ' If not found, use a default value (position 3 for "1.4.X")
            Dim bmdV2Index As Integer = fwValues.IndexOf("1.4.X")
            If bmdV2Index < 0 Then
                bmdV2Index = 3
            End If

            ' Determine if BMDv2 should be visible based on firmware version
            Dim bmdV2Visible As Boolean = currentFwIndex >= bmdV2Index
            Return bmdV2Visible
        End If
    End Function

    ''' <summary>
    ''' Sets Visible on every item of both context menus for the focused node's level. The designer
    ''' Tags drive the choice: the node menu uses "rack", "add", "delete", "Copy", "Paste" and
    ''' "Duplicate", and the Add submenu uses "matrix", "cev", "device" and "zone". MouseUp calls it
    ''' right before showing the menu, so the result always reflects the node just clicked. Levels
    ''' not listed in the Select leave the previous visibility unchanged.
    ''' </summary>
    Public Function AddChildClicked()
        Dim selNode As FocusedNodeInfo = Me.FocusedValue()

        Dim shouldDisable As Boolean = False
        Dim FwVersion = Funzioni.ProjMan.get_plant_list().Find(Function(x) x.Id = selNode.PlantId).GetInfo.FirmwareVersion
        Select Case selNode.Level
            Case TreeNodeLevel.Root
                For Each item As ToolStripItem In Me.ContextMenuNodeOptions.Items
                    Dim count As Integer = Funzioni.ProjMan.get_plant_count()
                    Dim lastPlant = Funzioni.ProjMan.get_plant_list()

                    ' Plant ids appear to be capped at 33, so the last plant having that id blocks
                    ' adding another even if the count is lower.
                    Dim lastPlantWasLast As Boolean =
                        (count > 0) AndAlso lastPlant.Last().Id = 33
                    maxPlantReached = (count > 32) OrElse (lastPlantWasLast)
                    If item.Tag.ToString() = "rack" AndAlso maxPlantReached = False Then
                        item.Visible = True
                    Else
                        item.Visible = False
                    End If
                Next
            Case TreeNodeLevel.Rack
                ' At rack level Add and Delete need the plant's lock to be open; otherwise every
                ' node-menu item is hidden.
                _loggedIn = Funzioni.ProjMan.get_plant(selNode.PlantId).GetLock()
                For Each item As ToolStripItem In Me.ContextMenuNodeOptions.Items

                    Dim KeybNode = FocusedValue()
                    Dim kbCount As Integer = Funzioni.ProjMan.get_plant(KeybNode.PlantId).tastiere.Count
                    ' For example, 54 keyboards hides Add, while 53 keeps it.
                    maxKeyboardReached = kbCount >= Maximum_keyboard_count
                    If (item.Tag.ToString() = "add" AndAlso maxKeyboardReached = False) OrElse
                       (item.Tag.ToString() = "delete") Then

                        If _loggedIn = True Then
                            item.Visible = True
                        Else
                            item.Visible = False
                        End If

                    Else

                        item.Visible = False
                    End If

                Next

                ' Fills the Add submenu for a rack. Matrix items appear only outside project2, CEV
                ' items only in project2, and zone items and untagged headers are hidden. Device
                ' items are filtered below.
                For Each item As ToolStripItem In Me.ContextMenuAddChild.Items

                    If item.Tag IsNot Nothing Then

                        Select Case item.Tag.ToString()
                            Case "matrix"
                                item.Visible = Not (funzioni.ProjMan.get_project_info().projectType =
                                       ProjectInfoModule.ProjectType.project2)
                            Case "cev"
                                item.Visible = funzioni.ProjMan.get_project_info().projectType =
                                       ProjectInfoModule.ProjectType.project2
                            Case "device"
                                ' The three V2 devices appear only when the plant firmware
                                ' ranks at or above "1.4.X".
                                If Not IsBMDv2Visible(selNode) AndAlso
                                   (item.Name = "TsmItemAddBMD2" Or
                                    item.Name = "TsmItemAddBM1V2" Or
                                    item.Name = "TsmItemAddBM7V2") Then
                                    item.Visible = False
                                Else
                                    If funzioni.ProjMan.get_project_info().projectType =
                                       ProjectInfoModule.ProjectType.project2 Then
                                        ' In project2 every device except VVF is offered. In other
                                        ' project types all of them are offered.
                                        item.Visible = Not (item.Name = "TsmItemAddVVF")
                                    Else
                                        item.Visible = True
                                    End If

                                End If
                            Case Else
                                item.Visible = False
                        End Select
                    End If


                Next
            Case TreeNodeLevel.Keyboard
                ' Delete and Duplicate are offered on individual keyboards. The section node named
                ' "Keyboards" gets an empty menu.
                For Each item As ToolStripItem In Me.ContextMenuNodeOptions.Items
                    If item.Tag.ToString() = "delete" And selNode.Name <> "Keyboards" Then
                        item.Visible = True
                    ElseIf item.Tag.ToString() = "Duplicate" And selNode.Name <> "Keyboards" Then
                        item.Visible = True
                    Else
                        item.Visible = False
                    End If

                Next

            ' Component level: the Add submenu offers only zone modules, limited by how many
            ' children the focused component already has. EV8Z counts as full at 8 children (more
            ' than 7) and EV6Z at 6 (more than 5). In project2 every zone item is hidden.
            Case TreeNodeLevel.Component
                For Each item As ToolStripItem In Me.ContextMenuAddChild.Items
                    If item.Tag IsNot Nothing AndAlso item.Tag.ToString() = "zone" Then
                        Dim childList = Me.TreeList.FocusedNode.Nodes
                        If selNode.Type = TypeComponent.EV8Z Then
                            shouldDisable = Me.TreeList.FocusedNode.Nodes.Count > 7

                        ElseIf selNode.Type = TypeComponent.EV6Z Then
                            shouldDisable = Me.TreeList.FocusedNode.Nodes.Count > 5
                            If funzioni.ProjMan.get_project_info().projectType =
                                       ProjectInfoModule.ProjectType.project2 _
                             AndAlso item.Tag.ToString() = "add" Then
                                item.Visible = False
                            End If

                        ElseIf item.Tag.ToString() = "delete" AndAlso selNode.Type = TypeComponent.KBVVF _
                            AndAlso funzioni.ProjMan.get_project_info().projectType =
                                       ProjectInfoModule.ProjectType.project2 Then
                            item.Visible = False

                        ElseIf item.Tag.ToString() = "delete" AndAlso
                        funzioni.ProjMan.get_project_info().projectType =
                                       ProjectInfoModule.ProjectType.project2 AndAlso selNode.Type = TypeComponent.MZV2 Then
                            item.Visible = False
                        ElseIf item.Tag.ToString() = "Duplicate" Then
                            item.Visible = False
                        End If

                        If shouldDisable = True _
                            OrElse funzioni.ProjMan.get_project_info().projectType = ProjectInfoModule.ProjectType.project2 Then
                            item.Visible = False

                        Else
                            ' MCM is offered only when the component has an odd number of children
                            ' and the last one is MZA, MZAB or MZV2. For example, MZA, MZA, MZA
                            ' gives 3, which is odd with last MZA, so it is shown; two children
                            ' hide it. An odd count guarantees that LastNode exists.
                            If item.Name.ToString().Contains("MCM") Then
                                Dim condition As Boolean =
                                    childList.Count Mod 2 = 1
                                item.Visible =
                                    (condition AndAlso (
                                        childList.LastNode.GetValue(TreeColumn.TypeComponent.ToString()) = TypeComponent.MZA OrElse
                                        childList.LastNode.GetValue(TreeColumn.TypeComponent.ToString()) = TypeComponent.MZAB OrElse
                                        childList.LastNode.GetValue(TreeColumn.TypeComponent.ToString()) = TypeComponent.MZV2
                                        )
                                    )

                            ElseIf item.Name.ToString().Contains("MIU") Then

                                Dim filteredNodes As List(Of TreeListNode) = childList.ToList()
                                Dim miuNodes As List(Of TreeListNode) =
                                    filteredNodes.FindAll(Function(x) x.GetValue(TreeColumn.TypeComponent.ToString()) =
                                                                      TypeComponent.MIU)

                                ' Offering MIU stops once two MIU children exist.
                                If miuNodes.Count = 2 Then
                                    item.Visible = False
                                Else
                                    item.Visible = True
                                End If


                            Else
                                item.Visible = True
                            End If

                        End If
                    Else
                        item.Visible = False
                    End If
                Next

                ' The component's node menu shows Add only outside project2, when the component is
                ' not full and the cached keyboard limit is not reached. Delete is offered only
                ' for EV8Z, and everything else is hidden.
                For Each item As ToolStripItem In Me.ContextMenuNodeOptions.Items
                    If item.Tag.ToString() = "add" And funzioni.ProjMan.get_project_info().projectType =
                                       ProjectInfoModule.ProjectType.project2 Then
                        item.Visible = False
                    ElseIf item.Tag.ToString() = "add" AndAlso shouldDisable = False AndAlso maxKeyboardReached =
                                           False Then

                        item.Visible = True

                    ElseIf item.Tag.ToString() = "delete" And selNode.Type = TypeComponent.EV8Z Then
                        item.Visible = True
                    Else
                        item.Visible = False
                    End If
                Next
            ' Slot level: the column-4 value of the parent's last child is compared with the
            ' focused node's Bus. Delete therefore appears only on the last slot, and not at all
            ' in project2. Duplicate is limited to keyboard types, and in project2 KBVVF is
            ' excluded.
            Case TreeNodeLevel.Slot, TreeNodeLevel.SlotCouldMusic
                Dim count As Integer = Me.TreeList.FocusedNode.ParentNode.Nodes.Count
                Dim lastChildNode As DevExpress.XtraTreeList.Nodes.TreeListNode = Me.TreeList.FocusedNode.ParentNode.Nodes(
                    count - 1)
                Dim parentKeyboardBus = Me.TreeList.GetRowCellValue(lastChildNode, Me.TreeList.Columns(4))

                For Each item As ToolStripItem In Me.ContextMenuNodeOptions.Items
                    If item.Tag.ToString() = "delete" And selNode.Bus = parentKeyboardBus And
                       funzioni.ProjMan.get_project_info().projectType =
                                       ProjectInfoModule.ProjectType.project2 Then
                        item.Visible = False

                    ElseIf item.Tag.ToString() = "delete" AndAlso selNode.Bus = parentKeyboardBus Then
                        item.Visible = True
                    ElseIf item.Tag.ToString() = "Duplicate" Then
                        Dim currentNode = FocusedValue()
                        If funzioni.ProjMan.get_project_info().projectType =
                                       ProjectInfoModule.ProjectType.project2 Then

                            item.Visible = (currentNode.Type <> TypeComponent.KBVVF AndAlso
                                           (currentNode.Type = TypeComponent.KBATI1000 OrElse
                                            currentNode.Type = TypeComponent.KBD1 OrElse
                                            currentNode.Type = TypeComponent.KBD6 OrElse
                                            currentNode.Type = TypeComponent.KBDD OrElse
                                            currentNode.Type = TypeComponent.KBISP1000 OrElse
                                            currentNode.Type = TypeComponent.KBVVFP
                                            )
                                           )
                        Else
                            item.Visible = (currentNode.Type = TypeComponent.KBVVF OrElse
                                           currentNode.Type = TypeComponent.KBATI1000 OrElse
                                           currentNode.Type = TypeComponent.KBD1 OrElse
                                           currentNode.Type = TypeComponent.KBD6 OrElse
                                           currentNode.Type = TypeComponent.KBDD OrElse
                                           currentNode.Type = TypeComponent.KBISP1000 OrElse
                                           currentNode.Type = TypeComponent.KBVVFP
                                           )
                        End If

                    ElseIf item.Tag.ToString() = "delete" AndAlso selNode.Bus = parentKeyboardBus And
                           funzioni.ProjMan.get_project_info().projectType =
                                       ProjectInfoModule.ProjectType.project2 Then
                        item.Visible = False
                    Else
                        ' Copy appears only on the zone types MZA, MZAB and MZV2. Continue For
                        ' skips the Paste handling for that item.
                        If item.Tag.ToString() = "Copy" Then
                            If selNode.Type = TypeComponent.MZAB OrElse selNode.Type = TypeComponent.MZV2 OrElse
                               selNode.Type = TypeComponent.MZA Then
                                item.Visible = True
                                Continue For
                            End If
                        End If

                        ' When Paste is shown, it is relabelled with the source and target names,
                        ' for example "Paste from Zone 1 to Zone 4". Items not matched by any
                        ' branch are hidden.
                        If item.Tag.ToString() = "Paste" Then
                            ' Show paste option and update text with the names of copied and selected zones
                            item.Visible = (copiedZone IsNot Nothing AndAlso copiedZone.Oid <> selNode.Oid)

                            If item.Visible _
                                AndAlso copiedZone IsNot Nothing AndAlso Me.TreeList.FocusedNode IsNot Nothing Then
                                Dim selectedNode = FocusedValue() ' Get current focused node info
                                item.Text = $"Paste from {copiedZone.Name} to {selectedNode.Name}"
                            End If
                        Else
                            item.Visible = False
                        End If

                    End If

                Next

        End Select

    End Function

    ''' <summary>
    ''' Clears the model before rebuilding it from the project, so nodes from a previously loaded
    ''' project do not remain.
    ''' </summary>
    Public Sub Populate(Optional ByVal projectName = "")
        Me.Model.ClearAll()
        Dim plntL = funzioni.ProjMan.myAudio.PLANT
        Me.Model.Populate(projectName)
        Me.TreeList.RefreshDataSource()

    End Sub

    ''' <summary>
    ''' Keeps password-protected plants collapsed. Expansion is refused, and the node is collapsed
    ''' in case it was already open.
    ''' </summary>
    Private Sub TreeList_BeforeExpand(sender As Object, e As DevExpress.XtraTreeList.BeforeExpandEventArgs) _
        Handles TreeList.BeforeExpand
        If IsNodeLocked(e.Node) Then
            e.CanExpand = False
            e.Node.Collapse()
        End If
    End Sub

    ''' <summary>
    ''' A node counts as locked only when all three conditions hold: the model reports a non-empty
    ''' password for it, that password differs from the project's INFO.pwd, and the plant's GetLock
    ''' is False. As a side effect it refreshes the password and _loggedIn fields.
    ''' </summary>
    Private Function IsNodeLocked(node As TreeListNode) As Boolean
        ' Ensure valid node
        If node Is Nothing Then Return False

        ' Get Bus type
        Dim item = TryCast(TreeList.GetDataRecordByNode(node), NodeTree)
        If item Is Nothing Then Return False

        Dim plantId = item.PlantId

        ' Get password ONCE and store it
        password = Me.Model.GetPassword(node)

        ' Cache lock status to avoid redundant calls
        _loggedIn = funzioni.ProjMan.get_plant(plantId).GetLock()

        Return (Not String.IsNullOrEmpty(password) AndAlso password <> funzioni.ProjMan.myAudio.INFO.Password AndAlso Not _loggedIn)
    End Function


    ''' <summary>
    ''' Pushes a changed plant into the model and redraws the tree.
    ''' </summary>
    Public Sub UpdateValue(element As plant.tPLANT)
        Me.Model.UpdatePlant(element)
        Me.TreeList.RefreshDataSource()
        Return

    End Sub
    ''' <summary>
    ''' Pushes a changed plant lock state into the model and redraws the tree.
    ''' </summary>
    Public Sub UpdateLock(element As plant.tPLANT)
        Me.Model.UpdateElementLock(element)
        Me.TreeList.RefreshDataSource()
        Return

    End Sub

    ''' <summary>
    ''' The new matrix goes under the plant id of the focused row (column 1). Focus then moves one
    ''' visible row down.
    ''' </summary>
    Friend Sub AddEV8Z(element As EcuModule.Ecu)
        Me.Model.AddEV8Z(element, Me.TreeList.GetFocusedRowCellValue(Me.TreeList.Columns(1)))
        Me.TreeList.RefreshDataSource()
        TreeList.MoveNextVisible()
    End Sub
    ''' <summary>
    ''' Asks the model to clean up the keyboard section of the given plant, then redraws.
    ''' </summary>
    Friend Sub CleanupEmptyKeyboardSection(plantId As Integer)
        Me.Model.CleanupEmptyKeyboardSection(plantId)
        Me.TreeList.RefreshDataSource()
    End Sub
    ''' <summary>
    ''' The keyboard is added to the plant of the focused row, so the caller must keep focus on that
    ''' plant's branch.
    ''' </summary>
    Friend Sub AddKeyboard(v As Global.System.Nullable(Of Keyboards.Keyboard))
        Me.Model.AddKeyboard(v, Me.TreeList.GetFocusedRowCellValue(Me.TreeList.Columns(1)))
        Me.TreeList.RefreshDataSource()
    End Sub

    ''' <summary>
    ''' Expands the focused node after the refresh so the new module is visible. This assumes a node
    ''' is focused.
    ''' </summary>
    Friend Sub AddMZX(v As Object, selNode As FocusedNodeInfo)
        Me.Model.AddMZX(v, selNode)

        Me.TreeList.RefreshDataSource()
        Me.TreeList.FocusedNode.Expanded = True
    End Sub

    ''' <summary>
    ''' Forwards the tree's focus change unchanged to host subscribers.
    ''' </summary>
    Private Sub TreeList_FocusedNodeChanged(sender As Object, e As DevExpress.XtraTreeList.FocusedNodeChangedEventArgs) _
        Handles TreeList.FocusedNodeChanged
        RaiseEvent OnFocusedNodeChanged(sender, e)
    End Sub
    Public Event OnFocusedNodeChanged(ByVal sender As Object, e As DevExpress.XtraTreeList.FocusedNodeChangedEventArgs)
    Public Event AddComponentToTree(sender As Object, e As EventArgs)
    Public Event AddModulesToTree(sender As Object, e As EventArgs)
    Public Event ImportPlant(sender As Object, e As EventArgs)
    Public Event AddNewPlant(sender As Object, e As EventArgs)
    Public Event DeleteDevice(sender As Object, e As EventArgs)
    Public Event CopyDevice(sender As Object, e As EventArgs)
    Public Event PasteDevice(sender As Object, e As EventArgs)

    Public Event AddCevComponentToTree(sender As Object, e As EventArgs)
    ''' <summary>
    ''' EV8Z and all device items share one host event. The host tells them apart by the sender
    ''' item. CEV items and zone items have their own handlers.
    ''' </summary>
    Private Sub AddComponent_Click(sender As Object, e As EventArgs) Handles TsmItemAddEV8Z.Click, TsmItemAddBM1T.Click,
                                                                             TsmItemAddBM7T.Click,
                                                                             TsmItemAddBMD.Click,
                                                                             TsmItemAddVVFP.Click,
                                                                             TsmItemAddVVF.Click,
                                                                             TsmItemAddISP1000.Click,
                                                                             TsmItemAddATI1000R.Click, TsmItemAddBM1V2.Click, TsmItemAddBM7V2.Click, TsmItemAddBMD2.Click
        RaiseEvent AddComponentToTree(sender, e)
    End Sub

    ''' <summary>
    ''' All zone-module items raise one event; the sender identifies which module was chosen.
    ''' </summary>
    Private Sub AddModules_Click(sender As Object, e As EventArgs) Handles TsmItemAddMZA.Click, TsmItemAddMZAB.Click,
                                                                           TsmItemAddMCM.Click, TsmItemAddMIU.Click, TsmItemAddMZV2.Click
        RaiseEvent AddModulesToTree(sender, e)
    End Sub

    ''' <summary>
    ''' The rack-level New item is forwarded to the host.
    ''' </summary>
    Private Sub AddNewPlant_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem5.Click
        RaiseEvent AddNewPlant(sender, e)
    End Sub

    ''' <summary>
    ''' The rack-level Import item is forwarded to the host.
    ''' </summary>
    Private Sub ImportPlant_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem6.Click
        RaiseEvent ImportPlant(sender, e)
    End Sub

    Private Sub TreeList_PopupMenuShowing(sender As Object, e As DevExpress.XtraTreeList.PopupMenuShowingEventArgs) _
        Handles TreeList.PopupMenuShowing
    End Sub

    ''' <summary>
    ''' BeginUpdate and EndUpdate batch the filter pass into one repaint. If the find text matches
    ''' nothing, the column filters are cleared.
    ''' </summary>
    Private Sub TextEditSearchNode_TextChanged(sender As Object, e As EventArgs) Handles TextEditSearchNode.TextChanged
        Me.TreeList.BeginUpdate()
        Me.TreeList.ApplyFindFilter(TextEditSearchNode.Text)
        If TreeList.VisibleNodesCount = 0 Then
            TreeList.ClearColumnsFilter()
        End If

        Me.TreeList.EndUpdate()
    End Sub

    ''' <summary>
    ''' Runs once per node during filtering. With empty find text, every node is made visible and
    ''' fully expanded. With find text, a matching node also reveals its children and grandchildren,
    ''' so a matching rack shows its contents. A non-matching node is hidden unless a matching
    ''' ancestor has already revealed it.
    ''' </summary>
    Private Sub TreeList_CustomRowFilter(sender As Object, e As DevExpress.XtraTreeList.CustomRowFilterEventArgs) _
        Handles TreeList.CustomRowFilter

        If e.Node Is Nothing Then
            Exit Sub
        End If

        Me.TreeList.ExpandAll()

        If String.IsNullOrEmpty(Me.TreeList.FindFilterText) Then
            Me.TreeList.BeginUpdate()

            For Each node As DevExpress.XtraTreeList.Nodes.TreeListNode In Me.TreeList.Nodes
                If Not node Is Nothing Then
                    node.Visible = True
                    node.Expanded = True
                    node.ExpandAll()
                    ShowAllChildren(node)
                End If
            Next

            TreeList.EndUpdate()
        Else

            If e.IsFitDefaultFilter AndAlso e.Node IsNot Nothing AndAlso e.Node.Nodes.Count <> 0 Then
                For Each node As DevExpress.XtraTreeList.Nodes.TreeListNode In e.Node.Nodes
                    node.Expand()
                    node.ExpandAll()
                    node.Expanded = True
                    node.Visible = True

                    If node.Nodes.Count <> 0 Then
                        For Each child As DevExpress.XtraTreeList.Nodes.TreeListNode In node.Nodes
                            child.Expand()
                            child.ExpandAll()
                            child.Expanded = True
                            child.Visible = True

                        Next
                    End If
                Next
            Else
                Try
                    e.Visible = False
                Catch ex As NullReferenceException

                End Try

            End If
        End If
    End Sub

    ''' <summary>
    ''' Depth-first walk that makes every descendant visible and expanded.
    ''' </summary>
    Private Sub ShowAllChildren(node As DevExpress.XtraTreeList.Nodes.TreeListNode)
        If node Is Nothing Then Return

        For Each child As DevExpress.XtraTreeList.Nodes.TreeListNode In node.Nodes
            If Not child Is Nothing Then
                child.Visible = True
                child.Expanded = True
                ShowAllChildren(child)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Walks up to the root, making each ancestor visible and expanded so the given node can be
    ''' seen.
    ''' </summary>
    Private Sub ShowAllParents(node As DevExpress.XtraTreeList.Nodes.TreeListNode)
        If node Is Nothing Then Return

        Dim parent As DevExpress.XtraTreeList.Nodes.TreeListNode = node.ParentNode
        While Not parent Is Nothing
            parent.Visible = True
            parent.Expanded = True
            parent = parent.ParentNode
        End While
    End Sub

    ''' <summary>
    ''' Delete is forwarded to the host, which performs the removal.
    ''' </summary>
    Private Sub DeleteNode_Click(sender As Object, e As EventArgs) Handles TsDelete.Click
        RaiseEvent DeleteDevice(sender, e)
    End Sub

    ''' <summary>
    ''' Reacts only to a plain right-click (no modifier keys) in the tree's regular state on a cell
    ''' or column. A clicked node outside the current selection becomes the focused node first, so
    ''' AddChildClicked evaluates the clicked node and not the previous focus.
    ''' </summary>
    Private Sub TreeList_MouseUp(sender As Object, e As MouseEventArgs) Handles TreeList.MouseUp
        If e.Button = MouseButtons.Right AndAlso Control.ModifierKeys = Keys.None AndAlso
           Me.TreeList.State = DevExpress.XtraTreeList.TreeListState.Regular Then

            Dim p As Point = Me.TreeList.PointToClient(Control.MousePosition)
            Dim hitInfo As TreeListHitInfo = Me.TreeList.CalcHitInfo(p)

            If hitInfo.HitInfoType = HitInfoType.Cell OrElse hitInfo.HitInfoType = HitInfoType.Column Then

                ' Exiting this method will initiate the Focused Node's change. 
                ' Use the BeforeFocusNode event to change focus in code.

                Dim info As TreeListNode = hitInfo.Node
                If Not Me.TreeList.Selection.Contains(info) Then
                    Me.TreeList.Selection.Clear()
                    Me.TreeList.FocusedNode = info
                End If
                Me.AddChildClicked()
                Me.ContextMenuNodeOptions.Show(Control.MousePosition)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Focuses the first top-level node and drops any multi-selection.
    ''' </summary>
    Public Sub SelectRoot()
        TreeList.Selection.Clear()
        TreeList.FocusedNode = TreeList.Nodes.FirstNode
    End Sub
    Private Sub CopyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyToolStripMenuItem.Click
        RaiseEvent CopyDevice(sender, e)
    End Sub

    ''' <summary>
    ''' Runs for both Copy and Duplicate. A keyboard-level node or a KBVVF opens a modal duplication
    ''' flyout. SaveSettings and DiscardSettings run while the dialog is open, and the flyout
    ''' control is disposed in Finally however the dialog ends. Any other node is remembered as the
    ''' zone source for Paste.
    ''' </summary>
    Private Sub OnCopyDevice(sender As Object, e As EventArgs) Handles Me.CopyDevice
        ' Retrieve the currently focused node
        Dim currentNode = Me.FocusedValue()
        copiedKeyboard = currentNode
        isKeyboardCopied = True
        If currentNode IsNot Nothing Then
            If currentNode.Level = TreeNodeLevel.Keyboard Or currentNode.Type = TypeComponent.KBVVF Then
                duplicateKeyboardControl = New DuplicateKeyboardControl()

                ' Subscribe to Save and Close events
                AddHandler duplicateKeyboardControl.SaveClicked, AddressOf SaveSettings
                AddHandler duplicateKeyboardControl.DiscardClicked, AddressOf DiscardSettings

                ' Add a Label to the DuplicateKeyboardControl
                Dim testLabel As New Label() With {
                    .Text = "Test Content in Keyboard Control",
                    .Location = New Point(10, 10),
                    .AutoSize = True
                    }
                duplicateKeyboardControl.Controls.Add(testLabel)
                ' Every plant is offered as a target rack, and the first one is preselected.
                Dim plantList As List(Of plant.tPLANT) = funzioni.ProjMan.get_plant_list() ' Assume this is populated
                Dim rackNames As New List(Of String)

                For Each plant As plant.tPLANT In plantList
                    rackNames.Add(plant.GetName)
                Next

                duplicateKeyboardControl.SetRackOptions(rackNames)

                ' Set a default selected rack
                If rackNames.Count > 0 Then
                    duplicateKeyboardControl.SelectedRack = rackNames(0)
                End If

                ' Force layout recalculation
                duplicateKeyboardControl.PerformLayout()

                ' Ensure layout updates before accessing the size
                duplicateKeyboardControl.Invalidate()
                ' The control is laid out and painted before its size is read, so the flyout gets
                ' the content size plus 40 pixels on each axis.
                duplicateKeyboardControl.Update()

                ' Determine dynamic size after layout updates
                Dim contentWidth As Integer = duplicateKeyboardControl.Width

                Dim contentHeight As Integer = duplicateKeyboardControl.Height

                ' Create a FlyoutDialog and set its size dynamically
                _property = New FlyoutProperties With
                    {
                        .Style = FlyoutStyle.Popup,
                        .HeaderOffset = 100,
                        .Margin = New Padding(100)
                    }

                flyoutDialog = New DevExpress.XtraBars.Docking2010.Customization.FlyoutDialog(
                        Form.ActiveForm, duplicateKeyboardControl, _property)
                flyoutDialog.FormBorderStyle = Windows.Forms.FormBorderStyle.None

                flyoutDialog.BackColor = Color.White
                flyoutDialog.Opacity = 1.0

                ' Add padding or margins if needed
                Dim padding As Integer = 40

                ' Dynamically set the size of the FlyoutDialog
                flyoutDialog.Size = New Size(contentWidth + padding, contentHeight + padding)

                ' Ensure layout updates for the dialog
                flyoutDialog.PerformLayout()

                ' Add the padding directly if FlyoutDialog does not expose a content panel
                flyoutDialog.Padding = New Padding(10)
                ' Add padding to the dialog container
                flyoutDialog.Controls.Add(duplicateKeyboardControl) ' Add to the FlyoutDialog

                Try
                    ' Show the FlyoutDialog
                    flyoutDialog.ShowDialog(Form.ActiveForm)
                Finally
                    ' Release resources when the dialog is closed
                    duplicateKeyboardControl.Dispose()
                    flyoutDialog.Dispose()
                    flyoutDialog = Nothing
                End Try
            Else
                ' Only the reference is stored. PasteZone re-reads the zone through its Oid at
                ' paste time.
                copiedZone = currentNode ' Store the selected node
                isZoneCopied = True
            End If
        Else
            AlertHelper.Show("error", "No device selected to copy.".Localize(), True, False)
        End If
    End Sub

    ''' <summary>
    ''' Clones the copied keyboard into the rack chosen in the flyout. For example, a target with 50
    ''' keyboards and quantity 4 gives 54, so four clones are made and the dialog closes. Quantity 5
    ''' gives 55, so an error is shown and the dialog stays open for a smaller quantity. After
    ''' success the copied keyboard is cleared, so another Save in the same dialog has no source.
    ''' </summary>
    Private Sub SaveSettings(sender As Object, e As EventArgs)

        ' Perform any save logic here
        Dim sourceKeyboard = projman.get_kbdByOid(copiedKeyboard.Bus, funzioni.ProjMan.get_plant(copiedKeyboard.PlantId))

        Dim targetPlant = funzioni.ProjMan.get_plant_from_name(duplicateKeyboardControl.SelectedRack)
        Dim quantity As Integer = duplicateKeyboardControl.QuantityToDuplicate
        Dim prova = FocusedValue()
        Dim totalKeyboards = funzioni.ProjMan.get_plant(targetPlant.Id).tastiere.Count + quantity
        If totalKeyboards <= Maximum_keyboard_count Then
            For i As Integer = 1 To quantity
                CloneKeyboard(sourceKeyboard, targetPlant.Id)
            Next
            ResetCopiedKeyboard()
            ' Close the form only if everything is successful
            If flyoutDialog IsNot Nothing Then
                flyoutDialog.Close()
            End If

        Else
            ' Keep the flyout open if the maximum limit is exceeded
            AlertHelper.Show("Error",
                             "The total number of keyboards will exceed the maximum limit of 54. Please reduce the quantity to duplicate.".Localize(),
                             True, False)
        End If
    End Sub

    ''' <summary>
    ''' Closes without cloning; the copied keyboard stays stored.
    ''' </summary>
    Private Sub DiscardSettings(sender As Object, e As EventArgs)
        ' Close the form
        If flyoutDialog IsNot Nothing Then
            flyoutDialog.Close()
        End If

    End Sub

    ''' <summary>
    ''' Paste works only for a copied zone. Any exception from PasteZone is reported as an alert
    ''' instead of escaping the menu click.
    ''' </summary>
    Private Sub OnPasteDevice(sender As Object, e As EventArgs) Handles Me.PasteDevice
        Try
            If isZoneCopied AndAlso copiedZone IsNot Nothing Then
                PasteZone()
            Else
                ShowError("No device copied. Please copy a device first.")
            End If
        Catch ex As Exception
            ShowError("An unexpected error occurred: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the stored zone's parameters onto the focused zone. If ValidateInternalMessages
    ''' reports problems, their distinct texts are shown and the copy is kept so another target can
    ''' be tried. The target is saved only when CloneZac returns True. The tree is refreshed and the
    ''' copy cleared in either case.
    ''' </summary>
    Private Sub PasteZone()
        ' Retrieve the selected node where the zone will be pasted
        Dim selectedNode = FocusedValue()

        If selectedNode IsNot Nothing Then
            Dim zacNew As ZacModule.ZacZone = projman.GetZacByOid(selectedNode.Oid)
            Dim zacOld As ZacModule.ZacZone = projman.GetZacByOid(copiedZone.Oid)
            Dim internalMessages As List(Of String) = New List(Of String)
            internalMessages = ZoneHelper.ValidateInternalMessages(zacOld, zacNew)
            If internalMessages.Any() Then
                FlyoutMessageHelper.Show("Error", String.Format("Failed to copy parameters from '{0}' to destination zone '{1}':{2}{3}",
                                     zacOld.name, zacNew.name, Environment.NewLine,
                                        String.Join(Environment.NewLine, internalMessages.Distinct())),
                                     FlyoutMessageHelper.FlyoutMessageType.Warning)
                Exit Sub
            End If
            If ZoneHelper.CloneZac(zacOld, zacNew) Then
                ' The plant id is the first oid segment; for example, "4:2:7" gives plant 4.
                Dim plantNode As plant.tPLANT = projman.get_plant(CInt(zacNew.Oid.Split(":")(0)))
                projman.save_zac(plantNode.Id, zacNew)
            End If
            Me.TreeList.RefreshDataSource()
            ResetCopiedZone()
        Else

            ShowError("Please select a valid target node for pasting a zone.".Localize())
        End If

    End Sub

    Private Sub ShowError(message As String)
        AlertHelper.Show("Error", message, True, False)
    End Sub

    Private Sub ResetCopiedKeyboard()
        isKeyboardCopied = False
        copiedKeyboard = Nothing
    End Sub

    Private Sub ResetCopiedZone()
        isZoneCopied = False
        copiedZone = Nothing
    End Sub

    ''' <summary>
    ''' Builds a new keyboard of the same type in the given plant, taking the first free id from
    ''' get_valid_kbd_id. Only the last character of the name is replaced, and only when it is a
    ''' digit. With new id 7, "Desk 3" becomes "Desk 7", "Desk 12" becomes "Desk 17" and "Lobby"
    ''' becomes "Lobby7". The keyboard is registered with ProjMan, appended to the plant's tastiere,
    ''' and that last entry is added to the tree model.
    ''' </summary>
    Private Sub CloneKeyboard(src As Keyboards.Keyboard, ByRef plantId As Integer)
        Dim plantSelected = funzioni.ProjMan.get_plant(plantId)
        Dim nameToCheck = plantSelected.get_valid_kbd_id(0, 0)(0)
        PastedKeyboard = New Keyboards.Keyboard(src.type)

        ' Ottieni il nome originale
        Dim srcName As String = src.name

        ' Controlla se l'ultimo carattere è un numero
        Dim newName As String
        If Char.IsDigit(srcName.Last()) Then
            ' Sostituisci l'ultima cifra con nw_id
            newName = srcName.Substring(0, srcName.Length - 1) & nameToCheck
        Else
            ' Concatena nw_id al nome
            newName = srcName & nameToCheck
        End If
        PastedKeyboard.name = newName
        PastedKeyboard.checkMic = src.checkMic
        PastedKeyboard.checkMusic = src.checkMusic
        PastedKeyboard.keys = src.keys

        PastedKeyboard.set_id(nameToCheck)
        PastedKeyboard.set_bus("0")
        ' The oid is the plant id, then the second dot-separated segment of the new keyboard's
        ' busid, then "0".
        PastedKeyboard.Oid = String.Join(":",
                     {plantSelected.get_plant_id().ToString(),
                      PastedKeyboard.get_busid().Split(New Char() {"."c}).Skip(1).FirstOrDefault(),
                      "0"})
        funzioni.ProjMan.add_kbd(PastedKeyboard, plantId)
        plantSelected.tastiere.Add(PastedKeyboard)

        Me.Model.AddKeyboard(New Global.System.Nullable(Of Keyboards.Keyboard)(plantSelected.tastiere.Last()), plantId)
        Me.TreeList.RefreshDataSource()

    End Sub

    ''' <summary>
    ''' Paste is handled in this class through the PasteDevice event.
    ''' </summary>
    Private Sub PasteToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles PasteToolStripMenuItem1.Click
        RaiseEvent PasteDevice(sender, e)
    End Sub

    ''' <summary>
    ''' Duplicate uses the same path as Copy, so it opens the same flyout for keyboards.
    ''' </summary>
    Private Sub DuplicateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DuplicateToolStripMenuItem.Click
        RaiseEvent CopyDevice(sender, e)
    End Sub

    ''' <summary>
    ''' Connects the tooltip controller to the tree so its BeforeShow handler is used for tree
    ''' hints.
    ''' </summary>
    Private Sub ComponentsTreeList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.LayoutControl1.AllowCustomization = False
        Me.TreeList.ToolTipController = ToolTipController1
        AddHandler ToolTipController1.BeforeShow, AddressOf ToolTipController1_BeforeShow
    End Sub

    ''' <summary>
    ''' Shows a hint for the node under the mouse and hides it off nodes and on Root or Rack types.
    ''' When the software type is 0, module types append their bus with the last segment reduced by
    ''' one (not below 0) and joined by "_". For example, MIU on "2:3:4" gives "I/O_2_3_3". EV8Z
    ''' shows the first word of the node name, and other types show their mapped label. Any other
    ''' software type shows the raw type name.
    ''' </summary>
    Private Sub ComponentTreeList_MouseMove(sender As Object, e As MouseEventArgs) Handles TreeList.MouseMove
        Dim hitInfo As TreeListHitInfo = Me.TreeList.CalcHitInfo(e.Location)

        If hitInfo Is Nothing OrElse hitInfo.Node Is Nothing Then
            ToolTipController1.HideHint()
            Exit Sub
        End If

        ' Determine component type and display name
        Dim componentType As String = hitInfo.Node.GetValue(TreeColumn.TypeComponent.ToString())?.ToString()
        Dim displayName As String = GetComponentDisplayName(componentType)
        Dim busid As String = hitInfo.Node.GetValue(TreeColumn.Bus.ToString())?.ToString()
        Dim nodeName As String = hitInfo.Node.GetValue(TreeColumn.Name.ToString())

        If componentType = "Root" OrElse componentType = "Rack" Then
            ToolTipController1.HideHint()
            Exit Sub
        End If
        Dim toolTipText As String
        If CDbl(AppConfiguration.LoadSoftwareType()) = 0 Then

            If componentType = "MZV2" OrElse componentType = "MIU" OrElse componentType = "MCM" Then
                Dim parts() As String = busid.Split(":"c)
                If parts.Length > 0 Then
                    Dim lastIndex As Integer = parts.Length - 1
                    ' Try parsing the last segment
                    Dim num As Integer
                    If Integer.TryParse(parts(lastIndex), num) Then
                        ' Subtract one, but ensure not to go below zero.
                        parts(lastIndex) = Math.Max(0, num - 1).ToString()
                    End If
                End If
                Dim modifiedString As String = String.Join("_", parts)

                displayName = displayName & modifiedString
                ' Prepare the tooltip text
            ElseIf componentType = "EV8Z" Then
                If nodeName IsNot Nothing AndAlso nodeName.Length > 0 Then
                    displayName = nodeName.Split(" "c)(0)
                Else
                    displayName = Nothing
                End If
            Else
                displayName = displayName
            End If

            toolTipText = $"{displayName}"

            ' Show tooltip
            ToolTipController1.ShowHint(toolTipText, Cursor.Position)

        Else
            toolTipText = $"{componentType}"
            ' Show tooltip
            ToolTipController1.ShowHint(toolTipText, Cursor.Position)
        End If

    End Sub
    ''' <summary>
    ''' Maps type names to hint labels. Module labels end in "_" because MouseMove appends the bus
    ''' to them. Unknown types give an empty label.
    ''' </summary>
    Private Function GetComponentDisplayName(componentType As String) As String
        Select Case componentType
            Case "MZV2"
                Return "MZ_"
            Case "KBVVF"
                Return "PTT"
            Case "KBD1"
                Return "49BMC101"
            Case "KBD6"
                Return "49BMC107"
            Case "KBDD"
                Return "49BMD110"
            Case "KBVVFP"
                Return "49MVF101"
            Case "KBISP1000"
                Return "49ISP100.1"
            Case "KBATI1000"
                Return "49ATI000.1"
            Case "MIU"
                Return "I/O_"
            Case "MCM"
                Return "MCM_"
            Case "EV6Z"
                Return "49MM1000.3.2"
            Case "EV8Z"
                Return "49SM1000"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Same mapping as FocusedValue, but it reads the node of a hit test, accessed late-bound. A
    ''' missing hit or node returns the same root placeholder.
    ''' </summary>
    Public Function HoveredValue(hitInfo As Object) As FocusedNodeInfo
        If hitInfo Is Nothing OrElse hitInfo.Node Is Nothing Then
            Return New FocusedNodeInfo(" ", TreeNodeLevel.Root, -1, TypeComponent.Root, -1, -1, TypeComponent.NONE)
        Else
            Dim node As String = hitInfo.Node.GetValue(TreeList.Columns(3))
            Dim level As TreeNodeLevel = hitInfo.Node.GetValue(TreeList.Columns(2))
            Dim plantId = hitInfo.Node.GetValue(TreeList.Columns(1))
            Dim type As TypeComponent = hitInfo.Node.GetValue(TreeList.Columns(6))
            Dim oid As String = hitInfo.Node.GetValue(TreeList.Columns(4))
            Dim typeZone As TypeComponent = hitInfo.Node.GetValue(TreeList.Columns(7))
            Dim busid As String = ""
            If oid IsNot Nothing Then
                busid = String.Join(":", {plantId}.Concat(oid.ToString().Split(New Char() {":"c}).Skip(1)))
            End If

            Return New FocusedNodeInfo(node, level, plantId, type, oid, busid, typeZone)
        End If
    End Function

    ''' <summary>
    ''' Replaces the hint text with a space followed by the hovered node's component type. Failures
    ''' are logged, not thrown.
    ''' </summary>
    Private Sub ToolTipController1_BeforeShow(sender As Object, e As DevExpress.Utils.ToolTipControllerShowEventArgs) _
        Handles ToolTipController1.BeforeShow
        Try
            ' Cast the SelectedControl to TreeList if needed
            Dim hoveredTreeList = TryCast(e.SelectedControl, DevExpress.XtraTreeList.TreeList)
            If hoveredTreeList Is Nothing Then Exit Sub

            ' Get the node hovered by the mouse without recalculating hit info
            Dim hitInfo = hoveredTreeList.CalcHitInfo(hoveredTreeList.PointToClient(Cursor.Position))
            If hitInfo Is Nothing OrElse hitInfo.Node Is Nothing Then Exit Sub

            ' Get the focused or hovered value
            Dim hoveredInfo = HoveredValue(hitInfo)

            ' Set the tooltip content
            e.ToolTip = $" {hoveredInfo.Type.ToString()}"
        Catch ex As Exception
            ' Handle exceptions gracefully
            LoggerHelper.LogError("Error setting tooltip: " & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Retranslates only the menu commands and device/CEV item captions. The headers, the New and
    ''' Import items and the zone-module items keep their designer texts.
    ''' </summary>
    Public Sub Localize() Implements ILocalizable.Localize
        Me.TSAdd.Text = "Add".Localize()
        Me.TsDelete.Text = "Delete".Localize()
        Me.CopyToolStripMenuItem.Text = "Copy".Localize()
        Me.DuplicateToolStripMenuItem.Text = "Duplicate".Localize()
        Me.PasteToolStripMenuItem1.Text = "Paste".Localize()
        Me.TsmItemAddEV8Z.Text = "MX8".Localize()


        Me.TsmItemAddCEV1000S22.Text = "CEV1000S-2.2".Localize()
        Me.TsmItemAddCEV1000S24.Text = "CEV1000S-2.4".Localize()
        Me.TsmItemAddCEV1000S28.Text = "CEV1000S-2.8".Localize()
        Me.TsmItemAddCEV1000S22MIO.Text = "CEV1000S-2.2MIO".Localize()

        Me.TsmItemAddBM1T.Text = "BM1T-VA".Localize()
        Me.TsmItemAddBM7T.Text = "BM7T-VA".Localize()
        Me.TsmItemAddBMD.Text = "BMD-VA".Localize()
        Me.TsmItemAddVVF.Text = "VVF-VA".Localize()
        Me.TsmItemAddVVFP.Text = "VVFP-VA".Localize()
        Me.TsmItemAddISP1000.Text = "ISP1000".Localize()
        Me.TsmItemAddATI1000R.Text = "ATI1000R".Localize()

        Me.TsmItemAddBM1V2.Text = "BM1V2".Localize()
        Me.TsmItemAddBM7V2.Text = "BM7V2".Localize()
        Me.TsmItemAddBMD2.Text = "BMD2".Localize()
    End Sub

    ''' <summary>
    ''' CEV models get their own host event so the host can add them differently from devices.
    ''' </summary>
    Private Sub AddCevComponentClick(sender As Object, e As EventArgs) Handles TsmItemAddCEV1000S22.Click, TsmItemAddCEV1000S24.Click, TsmItemAddCEV1000S22MIO.Click, TsmItemAddCEV1000S28.Click
        RaiseEvent AddCevComponentToTree(sender, e)
    End Sub

    Private Sub treeList1_BeforeFocusNode(sender As Object, e As DevExpress.XtraTreeList.BeforeFocusNodeEventArgs) Handles TreeList.BeforeFocusNode
        RaiseEvent BeforeFocusNodeChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Bold names for the first three tree levels (root, plant and the level below). Deeper nodes
    ''' keep the regular font set in the constructor.
    ''' </summary>
    Private Sub TreeList_NodeCellStyle(sender As Object, e As DevExpress.XtraTreeList.GetCustomNodeCellStyleEventArgs) Handles TreeList.NodeCellStyle
        If e.Column.FieldName = TreeColumn.Name.ToString() Then
            Dim value = e.Node.GetValue(e.Column).ToString()
            Select Case e.Node.Level
                Case 2, 1, 0
                    If boldNameFont Is Nothing Then
                        boldNameFont = New Font(e.Appearance.Font, FontStyle.Bold)
                    End If
                    e.Appearance.Font = boldNameFont
            End Select
        End If
    End Sub

End Class
