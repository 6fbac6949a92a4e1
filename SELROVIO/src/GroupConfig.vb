Imports DevExpress.Data.Linq.Helpers
Imports DevExpress.Utils.Commands
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.TextEdit
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Nodes
Imports TORVEREX

''' <summary>
''' Settings control for user groups. _MeGRPList holds the groups being edited, and GroupTreeList
''' shows the same groups as top-level nodes whose Tag is the group's fakebus. Under each group node
''' the tree holds plants at level 1, the SLU and control units at level 2, and zones at level 3. A
''' zone row carries its key in column 2, which is what group members are matched against.
''' </summary>
Public Class GroupConfig
    Inherits DevExpress.XtraEditors.XtraUserControl
    Implements InterfaceSettingsControl
    Implements ILocalizable
    Implements IUnsavedChanges

    ''' <summary>
    ''' Raised by cell edits, SetChanged and note edits, and cleared only by SetSaved. The host
    ''' reads it through IUnsavedChanges.HasUnsavedChanges.
    ''' </summary>
    Private hasUnsavedChanges As Boolean = False
    ''' <summary>
    ''' True only while the constructor runs, so that SetChanged and OnCellValueChanged ignore the
    ''' nodes created while loading groups from the project.
    ''' </summary>
    Private isInitialize As Boolean = False

    Private ReadOnly Property IUnsavedChanges_HasUnsavedChanges As Boolean Implements IUnsavedChanges.HasUnsavedChanges
        Get
            Return hasUnsavedChanges
        End Get
    End Property



    Public Sub RevertState() Implements IUnsavedChanges.RevertState
    End Sub
    ''' <summary>
    ''' Working list of groups, kept in the same order as the top-level tree nodes. populate_groups
    ''' fills it sorted by name, and new_group appends to both the list and the tree. TsDelete_Click
    ''' removes entries by reference or by node index.
    ''' </summary>
    Private _MeGRPList As List(Of GroupUtilities.Group)
    Private _Lista_impianti As List(Of plant.tPLANT)
    ''' <summary>
    ''' Names of the groups loaded from ProjMan.user_groups; populate_groups rebuilds it on each
    ''' call.
    ''' </summary>
    Private _GroupLIST As List(Of String)
    ''' <summary>
    ''' Untyped; PopulateTreeList indexes it by plant name and expects a dictionary from zone key to
    ''' zone text. It is read once in the constructor, so zone changes made later need a new
    ''' instance of this control.
    ''' </summary>
    Private _UpdatedZones
    ''' <summary>
    ''' Pool of unused "G:i:j" tags. setAvailableFakeBus rebuilds it and new_group consumes its
    ''' first entry.
    ''' </summary>
    Private _AvailableFakeBus As List(Of String)
    Private ReadOnly _readOnlyCheckEdit As New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit() With {.ReadOnly = True}


    ''' <summary>
    ''' The order is required: isInitialize is set before populate_groups; setAvailableFakeBus runs
    ''' after the tree exists because it reads node tags; the combo box is added after
    ''' InitializeComponent so it lands at RepositoryItems index 1.
    ''' </summary>
    Public Sub New()
        isInitialize = True
        InitializeComponent()
        AddHandler Translator.CultureChanged, AddressOf OnCultureChanged
        AddHandler Me.Disposed, Sub(s, e) RemoveHandler Translator.CultureChanged, AddressOf OnCultureChanged
        ' Check state is shown through CheckColumn (column 0), not the tree's built-in node check
        ' boxes.
        GroupTreeList.OptionsView.ShowCheckBoxes = False
        GroupTreeList.OptionsSelection.EnableAppearanceFocusedCell = False
        GroupTreeList.OptionsSelection.EnableAppearanceFocusedRow = False
        _UpdatedZones = ProjMan.UpdatedZones()
        _MeGRPList = New List(Of GroupUtilities.Group)
        _GroupLIST = New List(Of String)
        Me.Text = "Group".Localize

        NEW_GRP_BUT.Text = "New group".Localize
        Me.Text = "Groups".Localize


        populate_groups()

        setAvailableFakeBus()

        Localize()

        ' Offers only the valid address-book ids from the project; with the text editor disabled
        ' the user can only pick from this list.
        Dim repositoryItemComboBox As New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        repositoryItemComboBox.Items.AddRange(Funzioni.ProjMan.GetValidDabIdList())
        ' RepositoryItemCheckEdit1 was added by the designer at index 0, so this combo is index 1,
        ' the index OnCustomNodeCellEdit uses.
        GroupTreeList.RepositoryItems.Add(repositoryItemComboBox)
        GroupTreeList.RepositoryItems.Add(_readOnlyCheckEdit)
        repositoryItemComboBox.TextEditStyle = TextEditStyles.DisableTextEditor
        AddHandler GroupTreeList.CustomNodeCellEdit, AddressOf OnCustomNodeCellEdit
        ' OnGroupTreeListChanged sets the flag without consulting isInitialize, while
        ' OnCellValueChanged, attached to the same event below, does consult it.
        AddHandler GroupTreeList.CellValueChanged, AddressOf OnGroupTreeListChanged
        AddHandler GroupTreeList.CellValueChanging, AddressOf OnGroupTreeListChanging


        AddHandler GroupTreeList.CellValueChanged, AddressOf OnCellValueChanged
        ' From here on, tree edits and SetChanged calls mark the control as changed.
        isInitialize = False

    End Sub

    ''' <summary>
    ''' Marks any cell edit made after construction as an unsaved change.
    ''' </summary>
    Private Sub OnCellValueChanged(sender As Object, e As CellValueChangedEventArgs)
        If Not isInitialize Then hasUnsavedChanges = True
    End Sub

    ''' <summary>
    ''' Clears the unsaved flag; save_state calls it once the groups are in the project.
    ''' </summary>
    Public Sub SetSaved()
        hasUnsavedChanges = False
    End Sub

    ''' <summary>
    ''' Used by AddGroup and SaveNoteState; ignored while the constructor is loading groups.
    ''' </summary>
    Public Sub SetChanged()
        If Not isInitialize Then
            hasUnsavedChanges = True
        End If
    End Sub

    Private Sub OnGroupTreeListChanged(ByVal sender As Object, ByVal e As CellValueChangedEventArgs)
        hasUnsavedChanges = True
    End Sub

    Private Sub OnGroupTreeListChanging(ByVal sender As Object, ByVal e As CellValueChangedEventArgs)
        hasUnsavedChanges = True
    End Sub

    ''' <summary>
    ''' Gives the address-book combo only to top-level group rows that have children and a tag
    ''' containing "G". Every tag from the fakebus pool ("G:…" or "GL:…") contains "G". All other
    ''' rows get no custom editor in that column.
    ''' </summary>
    Private Sub OnCustomNodeCellEdit(sender As Object, e As GetCustomNodeCellEditEventArgs)
        If e.Column Is AddressBookColumn Then
            If e.Node.HasChildren AndAlso e.Node.ParentNode Is Nothing AndAlso e.Node.Tag.ToString().Contains("G") Then
                ' Index 1 is the combo added in the constructor; adding or reordering repository
                ' items would change what this picks.
                e.RepositoryItem = e.Node.TreeList.RepositoryItems(1)
            Else
                e.RepositoryItem = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Raised by Translator when the UI culture changes; only the captions set in Localize are
    ''' refreshed.
    ''' </summary>
    Private Sub OnCultureChanged()
        Localize()
    End Sub

    ''' <summary>
    ''' Builds the 225 candidate tags for i and j from 1 to 15, in order i-major then j. A pair is
    ''' skipped if either its "G:i:j" or its "GL:i:j" form is already a top-level tag, so a loop
    ''' group on "GL:2:3" also reserves "G:2:3". For example, with G:1:1 and G:1:2 in the tree, the
    ''' first free tag is G:1:3.
    ''' </summary>
    Public Sub setAvailableFakeBus()
        Me._AvailableFakeBus = New List(Of String)
        For i = 1 To 15
            For j = 1 To 15
                Dim groupBus As String = String.Format("G:{0}:{1}", i, j)
                Dim loopBus As String = String.Format("GL:{0}:{1}", i, j)

                If groupBus.Length > 10 Then
                    groupBus = groupBus.Substring(0, 10)
                End If

                If loopBus.Length > 10 Then
                    loopBus = loopBus.Substring(0, 10)
                End If

                ' GroupTreeList.Nodes is only the root collection, so only group nodes are checked
                ' here.
                If Not GroupTreeList.Nodes.Any(Function(group) group.Tag IsNot Nothing AndAlso (group.Tag.ToString() = groupBus OrElse group.Tag.ToString() = loopBus)) Then
                    Me._AvailableFakeBus.Add(groupBus)
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Returns the working list itself, so callers see later edits and their changes affect this
    ''' control.
    ''' </summary>
    Public Function returnGRP()
        Return _MeGRPList
    End Function


    ' Event handler for when an editor is shown
    Private Sub GroupTreeList_ShownEditor(ByVal sender As Object, ByVal e As EventArgs) Handles GroupTreeList.ShownEditor
        ' The 10-character limit applies only to the Name column's text editor.
        If Me.GroupTreeList.FocusedColumn.FieldName = "Name" Then
            Dim textEditor = TryCast(Me.GroupTreeList.ActiveEditor, DevExpress.XtraEditors.TextEdit)
            If textEditor IsNot Nothing Then
                RemoveHandler textEditor.KeyPress, AddressOf Editor_KeyPress
                AddHandler textEditor.KeyPress, AddressOf Editor_KeyPress
            End If
        End If
    End Sub


    ''' <summary>
    ''' Refuses any printable key once the text already has 10 characters; control keys such as
    ''' Backspace still pass. Because it counts the whole text, typing over a selection in a full
    ''' field is refused too.
    ''' </summary>
    Private Sub Editor_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        ' Check if the sender is the expected type
        Dim textEditor = TryCast(sender, TextEdit)
        If textEditor IsNot Nothing Then
            ' Prevent input once 10 characters are reached
            If textEditor.Text.Length >= 10 AndAlso Not Char.IsControl(e.KeyChar) Then
                e.Handled = True
                AlertHelper.Show("Character Limit Reached".Localize(), "You cannot enter more than 10 characters.".Localize(), True, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Detaches the KeyPress handler added in ShownEditor, which also detaches it before adding it,
    ''' so the editor has at most one attached.
    ''' </summary>
    Private Sub GroupTreeList_HiddenEditor(ByVal sender As Object, ByVal e As EventArgs) Handles GroupTreeList.HiddenEditor
        ' Remove the event handler from the active editor
        Dim textEditor = TryCast(Me.GroupTreeList.ActiveEditor, DevExpress.XtraEditors.TextEdit)
        If textEditor IsNot Nothing Then
            RemoveHandler textEditor.KeyPress, AddressOf Editor_KeyPress
        End If
    End Sub

    ''' <summary>
    ''' Live adding the groups
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub new_group(sender As Object, e As EventArgs) Handles NEW_GRP_BUT.Click
        ' A group needs at least one plant to hang its tree under; without one, only the error
        ' flyout is shown.
        If ProjMan.get_plant_count() > 0 Then

            Dim group As New GroupUtilities.Group
            ' Takes the lowest free tag and removes it from the pool. If all 225 tags are used,
            ' First() throws InvalidOperationException, and this handler does not catch it.
            group.init_group(_AvailableFakeBus.First())
            _AvailableFakeBus.RemoveAt(0)

            Dim Name As String = "GROUP "
            Dim i As Integer = 1
            Dim uniqueName As String
            ' Tries "GROUP 1", "GROUP 2" and so on, ignoring case. With "Group 1" and "GROUP 3"
            ' already present, i=1 collides and i=2 yields "GROUP 2".
            Do
                uniqueName = Name & i.ToString()
                i += 1
            Loop While _MeGRPList.Any(Function(grp) grp.name.Equals(uniqueName, StringComparison.OrdinalIgnoreCase))

            group.name = uniqueName

            ' The list is appended before the tree so that list and node positions stay aligned;
            ' AddGroup also flags the change.
            _MeGRPList.Add(group)
            AddGroup(group)
        Else
            FlyoutMessageHelper.Show("It's not possible to create a new group".Localize(), "No plant present in the project".Localize(), FlyoutMessageHelper.FlyoutMessageType.Error)
        End If
    End Sub

    ''' <summary>
    ''' Populate the group tree list
    ''' </summary>
    Sub populate_groups()
        ' Rebuilds both the list and the tree from ProjMan.user_groups, discarding unsaved
        ' in-memory groups.
        _MeGRPList = New List(Of GroupUtilities.Group)
        _GroupLIST.Clear()
        GroupTreeList.Nodes.Clear()

        For Each g As GroupUtilities.Group In ProjMan.get_user_groups()
            Me._GroupLIST.Add(g.name)
            _MeGRPList.Add(g)
        Next

        ' Sorts by name with String.CompareTo so the tree order matches the list order that
        ' index-based deletion relies on.
        _MeGRPList.Sort(
     Function(x, y)
         Return x.name.CompareTo(y.name)
     End Function)

        For Each g As GroupUtilities.Group In _MeGRPList

            ' The address-book number is the id of the first dab entry whose oid equals the
            ' group's fakebus; without a match it is empty.
            Dim dab_entries = ProjMan.get_dab_entries()
            Dim break As Boolean = False

            For Each DE As Selection.tDABENTRY In dab_entries

                Dim OID = DE.get_dest()
                Dim ID = DE.get_id()

                If g.fakebus = DE.get_oid() Then
                    g.addressBook = DE.get_id().ToString
                    break = True
                    Exit For
                End If
            Next
            If break = False Then
                g.addressBook = String.Empty
            End If
            AddGroup(g)
        Next
    End Sub

    ''' <summary>
    ''' Populate the single tree node
    ''' </summary>
    ''' <param name="group"></param>
    Public Sub AddGroup(group As GroupUtilities.Group)
        ' Values follow the column order: CheckBox, Name, Oid, address book. Parent -1 appends the
        ' group at root level.
        Dim task = GroupTreeList.AppendNode(New Object() {Nothing, group.name, Nothing, group.addressBook}, -1)
        ' The fakebus tag is the key that PopulateTreeList, CheckDestinations and the delete path
        ' use to find this node.
        task.Tag = group.fakebus
        SetChanged()
        ' Children must exist before CheckDestinations can tick them, so the order of these two
        ' calls matters.
        PopulateTreeList(group.fakebus)
        CheckDestinations(group)
    End Sub

    ''' <summary>
    ''' For each plant, appends under the group node a plant node tagged "name/PLANT" and, under it,
    ''' the SLU node tagged "name/SLU" plus one node per control unit. Zones with control-unit
    ''' number 1 go under the SLU; the others go under the control unit with the same number.
    ''' </summary>
    Private Sub PopulateTreeList(groupNodeTag As Object)
        Dim groupedZones As Dictionary(Of String, String)
        Dim zac As Integer
        Dim zon As Integer
        Try
            For Each plant As plant.tPLANT In ProjMan.get_plant_list()

                ' When there is no zone snapshot, the group node gets no children at all.
                If _UpdatedZones IsNot Nothing Then
                    ' A plant name missing from the snapshot throws, and the catch below reports
                    ' it, leaving the nodes already appended in place.
                    groupedZones = _UpdatedZones(ProjMan.get_plant(plant.Id).GetName)

                    groupedZones =
                                    groupedZones.OrderBy(Function(kvp) kvp.Key).ToDictionary(Function(kvp) kvp.Key,
                                                 Function(kvp) kvp.Value)

                    Dim classNode = GroupTreeList.Nodes.First(Function(x) x.Tag = groupNodeTag)
                    Dim classId = classNode.Id
                    Dim classNodeTAG = ProjMan.get_plant(plant.Id).GetName & "/PLANT"
                    Dim plantName = ProjMan.get_plant(plant.Id).GetName

                    ' The plant node's Tag is set right after AppendNode so that the First lookup
                    ' below can find it.
                    GroupTreeList.AppendNode(New Object() {False, plantName}, classId).Tag = classNodeTAG

                    Dim subclassNode = classNode.Nodes.First(Function(x) x.Tag = classNodeTAG)
                    Dim subclassId = subclassNode.Id
                    Dim subclassNodeName = ProjMan.get_plant(plant.Id).GetName & "/SLU"

                    Dim sluName As Object
                    ' The SLU caption depends on the project type; only non-desktop projects get
                    ' the "EV6Z-VA " prefix.
                    If ProjMan.get_project_info().projectType = ProjectInfoModule.ProjectType.Desktop Then
                        sluName = ProjMan.get_plant(plant.Id).get_slu().name
                    Else
                        sluName = "EV6Z-VA " & ProjMan.get_plant(plant.Id).get_slu().name
                    End If

                    GroupTreeList.AppendNode(New Object() {False, sluName}, subclassId).Tag = subclassNodeName

                    Dim classNodeZAC = subclassNode.Nodes.First(Function(x) x.Tag = subclassNodeName)
                    Dim classIdZAC = classNodeZAC.Id

                    For Each item In groupedZones
                        ' Zone text is parsed from its first "-" segment split on ':'. For
                        ' example, "Z:1:4-Door" gives zac 1 and zon 4, so it goes under the SLU
                        ' tagged "…/ZAC_4". Text with fewer than three ':' fields throws and is
                        ' caught below.
                        Dim zoneParts = item.Value.Split("-"c)
                        Dim firstPart As String = zoneParts(0)

                        zac = CInt(firstPart.Split(":"c)(1))
                        zon = CInt(firstPart.Split(":"c)(2))
                        If zac = 1 Then
                            ' The zone key goes in column 2; CheckDestinations compares group
                            ' members against that column.
                            Dim zone = GroupTreeList.AppendNode(New Object() {False, item.Value, item.Key}, classNodeZAC)

                            zone.Tag = ProjMan.get_plant(plant.Id).GetName & "/ZAC_" & zon

                        End If
                    Next

                    For j As Integer = 0 To ProjMan.get_plant(plant.Id).lista_ecu.Count - 1


                        ' The control-unit number is the second ':'-separated field of the unit's
                        ' Oid; a non-numeric field makes CInt throw.
                        Dim zecg = CInt(ProjMan.get_plant(plant.Id).lista_ecu(j).Oid.Split(":")(1))
                        Dim positionCode As String = ProjMan.get_plant(plant.Id).GetName & "/ECU_" & zecg
                        ' An unnamed control unit is shown as "EV8Z-VA_" followed by its number.
                        Dim ecuname As String = If(Not String.IsNullOrEmpty(ProjMan.get_plant(plant.Id).lista_ecu(j).name), ProjMan.get_plant(plant.Id).lista_ecu(j).name, "EV8Z-VA_" & zecg)

                        ' Control units are appended to the plant node (subclassId), so they are
                        ' siblings of the SLU at level 2.
                        Dim classNodeECU = GroupTreeList.AppendNode(New Object() {False, ecuname}, subclassId)
                        classNodeECU.Tag = positionCode
                        ' The lookup is by tag, so two units with the same number resolve to the
                        ' first one.
                        Dim subclassNodeZAC = subclassNode.Nodes.First(Function(x) x.Tag = positionCode)
                        Dim subclassIdZAC = subclassNodeZAC.Id

                        For Each item In groupedZones

                            Dim zoneParts = item.Value.Split("-"c)
                            Dim firstPart As String = zoneParts(0)

                            zac = CInt(firstPart.Split(":"c)(1))
                            zon = CInt(firstPart.Split(":"c)(2))
                            ' Zones attach by zac equal to the unit number; since zac-1 zones also
                            ' went under the SLU, a unit numbered 1 shows them as well.
                            If zac = zecg Then
                                Dim zone = GroupTreeList.AppendNode(New Object() {False, item.Value, item.Key}, subclassNodeZAC)
                                zone.Tag = ProjMan.get_plant(plant.Id).GetName & "/ZAC_" & zecg & "_" & zon

                            End If
                        Next
                    Next
                End If
            Next
        Catch ex As Exception

            ' All failures while building the tree end here: the error is logged and shown, and
            ' the remaining plants are not processed.
            Dim message As String = "An error occurred: " + ex.Message
            LoggerHelper.LogError(message)
            FlyoutMessageHelper.Show("Error", "An error occurred while populating the list: " + ex.Message, FlyoutMessageHelper.FlyoutMessageType.Error)

        End Try
    End Sub

    ''' <summary>
    ''' Check Destinations
    ''' </summary>
    ''' <param name="group"></param>
    Public Sub CheckDestinations(group As GroupUtilities.Group)
        ' Pass one ticks the nodes whose column 2 equals a member. Level 1 is searched first;
        ' levels 2 and 3 are searched only when level 1 has no match. Pass two rolls ticks up from
        ' zones to their parents.
        Try
            ' Requires the group node to exist already; First throws otherwise, and the catch
            ' reports it.
            Dim groupNode = GroupTreeList.Nodes.First(Function(x) x.Tag = group.fakebus)
            Dim allChildChecked As Boolean
            Dim allSubChildChecked As Boolean
            If group.members IsNot Nothing Then

                ' For each member, find and check the corresponding node
                For Each member In group.members

                    Dim childNode = groupNode.Nodes.FirstOrDefault(Function(x) x.GetValue(2) = member)

                    If childNode IsNot Nothing Then
                        ' A level-1 match sets the node's Checked property, whereas the deeper
                        ' matches below write column 0.
                        childNode.Checked = True

                        childNode.Expand()

                    Else
                        ' Walks every level-1 node and then its level-2 children, so a member can
                        ' tick matches in several plants.
                        For Each child As DevExpress.XtraTreeList.Nodes.TreeListNode In groupNode.Nodes
                            If child.Nodes IsNot Nothing AndAlso child.Nodes.Count <> 0 Then

                                Dim subChildNode = child.Nodes.FirstOrDefault(Function(x) x.GetValue(2) = member)
                                If subChildNode IsNot Nothing Then
                                    subChildNode.SetValue(0, True)
                                    child.Expand()
                                End If
                                ' If a subchild is present, expand the nodes
                                For Each subChild As DevExpress.XtraTreeList.Nodes.TreeListNode In child.Nodes

                                    If subChild.Nodes IsNot Nothing AndAlso subChild.Nodes.Count <> 0 Then

                                        Dim subSubChildNode = subChild.Nodes.FirstOrDefault(Function(y) y.GetValue(2) = member)
                                        If subSubChildNode IsNot Nothing Then
                                            subSubChildNode.SetValue(0, True)
                                            subChild.Expand()

                                        End If
                                    End If
                                Next
                            End If
                        Next
                    End If
                Next
            End If
            If group.members IsNot Nothing Then

                ' Iterate through all child nodes of the groupNode
                For Each child As DevExpress.XtraTreeList.Nodes.TreeListNode In groupNode.Nodes
                    allChildChecked = True ' Initialize the flag for each child node
                    ' Iterate through all sub-child nodes of the child node
                    For Each subChild As DevExpress.XtraTreeList.Nodes.TreeListNode In child.Nodes
                        ' A level-2 node without children starts as not all-checked and is never
                        ' ticked by the roll-up; otherwise it counts as all-checked until an
                        ' unticked level-3 child is found.
                        allSubChildChecked = If(subChild.Nodes.Count = 0, False, True) ' Initialize the flag for each sub-child node

                        ' Check if all sub-sub-child nodes are checked
                        For Each subSubChild As DevExpress.XtraTreeList.Nodes.TreeListNode In subChild.Nodes
                            If subSubChild.Level = 3 Then
                                If Not (subSubChild.GetValue(0) = True) Then
                                    allSubChildChecked = False
                                End If
                            End If

                        Next

                        ' Check the parent node of subChild if all sub-sub-child nodes are checked
                        If allSubChildChecked Then
                            ' The roll-up only sets ticks, so an existing tick on a level-2 node
                            ' is never cleared here.
                            subChild.SetValue(0, allSubChildChecked)
                        End If

                        ' If the sub-child node is not checked, set allChildChecked to False
                        If subChild.Level = 2 Then
                            If Not (subChild.GetValue(0) = True) Then
                                allChildChecked = False
                            End If
                        End If

                    Next
                    ' Check the parent node of child if all sub-child nodes are checked
                    If allChildChecked Then
                        child.SetValue(0, allSubChildChecked)
                    End If
                Next

            End If

        Catch ex As Exception
            Dim message As String = "An error occurred: " + ex.Message
            LoggerHelper.LogError(message)
            FlyoutMessageHelper.Show("Error", "An error occurred while Checking Destinations: " + ex.Message, FlyoutMessageHelper.FlyoutMessageType.Error)
        End Try
    End Sub

    Private Sub CANC_BUT_Click(sender As Object, e As EventArgs)
        Me.ParentForm.Close()
    End Sub

    Private Sub zoneTREE_BeforeCheck(sender As Object, e As TreeViewCancelEventArgs)
        If String.Compare(e.Node.Name, "HideLoopNode") = 0 Then
            e.Cancel = True
        End If
    End Sub

    Private Sub zoneTREE_AfterCheck(sender As Object, e As TreeViewEventArgs)
        Dim node As TreeNode = e.Node
        If (Not node Is Nothing) Then
            For Each child As TreeNode In node.Nodes
                child.Checked = node.Checked
            Next
        End If
    End Sub

    ''' <summary>
    ''' Group rows are drawn dark with white text, levels 1 and 2 white with dark text, and zones at
    ''' level 3 keep the default look.
    ''' </summary>
    Private Sub GroupTreeList_CustomDrawNodeCell(sender As Object, e As DevExpress.XtraTreeList.CustomDrawNodeCellEventArgs) Handles GroupTreeList.CustomDrawNodeCell
        Dim senderList As TreeList = CType(sender, TreeList)

        If e.Node.Level = 0 Then
            e.Appearance.BackColor = Color.FromArgb(28, 31, 43) ' Dark background
            e.Appearance.ForeColor = Color.White ' Overall text color
        End If
        If e.Node.Level = 1 Then
            e.Appearance.BackColor = Color.White
            e.Appearance.ForeColor = Color.FromArgb(28, 31, 43) ' Overall text color
        End If

        If e.Node.Level = 2 Then
            e.Appearance.BackColor = Color.White
            e.Appearance.ForeColor = Color.FromArgb(28, 31, 43) ' Overall text color
        End If
    End Sub


    ''' <summary>
    ''' Both this handler and OnCustomNodeCellEdit run for the same event; this one only touches the
    ''' CheckBox column of group rows, so the two do not overlap.
    ''' </summary>
    Private Sub GroupTreeList_CustomNodeCellEdit(sender As Object, e As GetCustomNodeCellEditEventArgs) Handles GroupTreeList.CustomNodeCellEdit
        Dim senderList As TreeList = CType(sender, TreeList)

        ' Disable editing of specific cells
        If e.Node.Level = 0 AndAlso e.Column.FieldName = "CheckBox" Then
            ' Disable checkbox 
            e.RepositoryItem = _readOnlyCheckEdit
        End If
    End Sub

    ''' <summary>
    ''' Looks up the project group for the focused node's group row, refuses the reserved groups, asks for
    ''' confirmation and then runs a usage check before removing the node and the list entry. Every
    ''' exception is logged and reported by the catch at the end.
    ''' </summary>
    Private Sub TsDelete_Click(sender As Object, e As EventArgs) Handles TsDelete.Click
        Try
            Dim group As New GroupUtilities.Group
            Dim node = GroupTreeList.FocusedNode.RootNode


            If ProjMan.get_user_groups() IsNot Nothing Then
                If ProjMan.get_user_groups().Count > 0 Then
                    If node.Tag IsNot Nothing Then
                        ' When the project has no groups or the node has no tag, the blank tGRP
                        ' created above is used instead.
                        group = ProjMan.get_user_group(node.Tag)
                    End If
                End If
            End If

            ' Groups named "vvf" or "talk_to_all" cannot be removed here.
            If group.name = "vvf" Or group.name = "talk_to_all" Then
                AlertHelper.Show("warning", "Plant not compiled!".Localize, True, False)
            Else

                If FlyoutMessageHelper.Show("Removing group".Localize, "Do you really want to remove the selected group?".Localize, FlyoutMessageHelper.FlyoutMessageType.YesNo) = DialogResult.Yes Then

                    ' With no master plant, FirstOrDefault returns Nothing, the next line throws,
                    ' and the catch reports it.
                    Dim master = ProjMan.get_plant_list().FirstOrDefault(Function(p) p.IsMaster)
                    If Not master.GetName Is Nothing Then

                        Dim PEL = Funzioni.getPElist(master.Id)
                        Dim useGroup As Boolean = False
                        If Not group.fakebus Is Nothing Then
                            ' "GL" is tested first because every "GL" tag also starts with "G".
                            If group.fakebus.StartsWith("GL") Then
                                Dim UsedDest As New Types.UsedDestinations
                                UsedDest.new_analysis()
                                Dim checkResult = Funzioni.ChecUsedDestinationInMaster(PEL, UsedDest, group.fakebus, useGroup) 'Check regarding to masterloop relationship 
                                If checkResult.isUsed Then
                                    AlertHelper.Show("Error", $"{"Group impossible removal. Change the following configuration before retrying".Localize} {vbCrLf} {checkResult.get_text()}", True, False)
                                    Return
                                End If

                            ElseIf group.fakebus.StartsWith("G") Then
                                Dim UsedDest As New Types.UsedDestinations
                                UsedDest.new_analysis()
                                ' Uses the number before the first ':' of the second-to-last
                                ' member, or of the only one; a group with no members is checked
                                ' on the master plant, where a plain group's members are.
                                Dim oid_to_check_forGroup = If(group.members.Count = 0, master.Id, CInt(group.members(Math.Max(group.members.Count - 2, 0)).Split(":")(0)))
                                Dim fake_bus As String = node.Tag
                                UsedDest = Funzioni.CheckUsedDestination(oid_to_check_forGroup, fake_bus, False)
                                If UsedDest.isUsed Then
                                    AlertHelper.Show("Error".Localize(), $"{"Group impossible removal. Change the following configuration before retrying".Localize} {vbCrLf} {UsedDest.get_text()}", True, False)
                                    Return
                                End If
                            End If

                        End If
                    End If
                    ' List.Remove matches by Equals, so the entry is removed only when group
                    ' equals the object held in _MeGRPList.
                    If (Not group.fakebus Is Nothing) Then
                        GroupTreeList.DeleteNode(node)
                        _MeGRPList.Remove(group)
                        ' Runs after the node is deleted, so the freed tag is returned to the
                        ' pool.
                        setAvailableFakeBus()
                    Else
                        ' The group's index is read before its node is deleted, while it is still
                        ' in the collection.
                        Dim index As Integer = GroupTreeList.Nodes.IndexOf(node)
                        GroupTreeList.DeleteNode(node)
                        _MeGRPList.RemoveAt(index)
                        setAvailableFakeBus()
                    End If
                End If
            End If
        Catch ex As Exception

            Dim message As String = "An error occurred: " + ex.Message
            LoggerHelper.LogError(message)
            FlyoutMessageHelper.Show("Error", "An error occurred while deleting group: " + ex.Message, FlyoutMessageHelper.FlyoutMessageType.Error)

        End Try
    End Sub

    Private Sub GroupTreeList_PopupMenuShowing(sender As Object, e As DevExpress.XtraTreeList.PopupMenuShowingEventArgs) Handles GroupTreeList.PopupMenuShowing
        ' The context menu is not offered on group rows at level 0; it is shown on deeper rows.
        If Me.GroupTreeList.FocusedNode.Level = 0 Then
            e.Allow = False
        Else
            e.Allow = True
        End If
    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        ' Every keystroke reapplies the tree's find filter with the current text; CustomRowFilter
        ' then opens the matched subtrees.
        Me.GroupTreeList.ApplyFindFilter(TextBox1.Text)
    End Sub

    Private Sub GroupTreeList_CustomRowFilter(sender As Object, e As DevExpress.XtraTreeList.CustomRowFilterEventArgs) Handles GroupTreeList.CustomRowFilter
        Try
            ' When a node matches and has children, up to three levels below it are forced visible
            ' and expanded, so matching a group or plant reveals its whole subtree.
            If e.IsFitDefaultFilter AndAlso e.Node.HasChildren Then
                For Each child As Nodes.TreeListNode In e.Node.Nodes
                    child.Visible = True ' Ensures the child is visible
                    child.Expanded = True
                    child.Expand()
                    child.ExpandAll()
                    If child.HasChildren Then
                        For Each subChild As Nodes.TreeListNode In child.Nodes
                            subChild.Visible = True ' Ensures the child is visible
                            subChild.Expanded = True
                            subChild.Expand()
                            subChild.ExpandAll()
                            If subChild.HasChildren Then
                                For Each subSubChild As Nodes.TreeListNode In subChild.Nodes
                                    subSubChild.Visible = True ' Ensures the child is visible
                                    subSubChild.Expanded = True
                                    subSubChild.Expand()
                                    subSubChild.ExpandAll()
                                Next
                            End If
                        Next
                    End If
                Next
            End If
        Catch ex As Exception

            Dim message As String = "An error occurred: " + ex.Message
            LoggerHelper.LogError(message)
            FlyoutMessageHelper.Show("Error", "An error occurred while GroupTreeList_CustomRowFilter: " + ex.Message, FlyoutMessageHelper.FlyoutMessageType.Error)

        End Try

    End Sub

    Private Sub RepositoryItemCheckEdit1_EditValueChanging(sender As Object, e As ChangingEventArgs) Handles RepositoryItemCheckEdit1.EditValueChanging
        Try
            ' Writes the new value to the focused row first, then copies it down to up to three
            ' levels of descendants. Ancestors are not updated here.
            Me.GroupTreeList.FocusedNode.SetValue(0, e.NewValue)

            If e.NewValue Then
                If Me.GroupTreeList.FocusedNode.HasChildren Then
                    For Each child As TreeListNode In Me.GroupTreeList.FocusedNode.Nodes
                        child.SetValue(0, True)
                        If child.HasChildren Then
                            For Each subChild As TreeListNode In child.Nodes
                                subChild.SetValue(0, True)
                                If subChild.HasChildren Then
                                    For Each subSubChild As TreeListNode In subChild.Nodes
                                        subSubChild.SetValue(0, True)
                                    Next
                                End If
                            Next
                        End If
                    Next
                End If
            Else
                If Me.GroupTreeList.FocusedNode.HasChildren Then
                    For Each child As TreeListNode In Me.GroupTreeList.FocusedNode.Nodes
                        child.SetValue(0, False)
                        If child.HasChildren Then
                            For Each subChild As TreeListNode In child.Nodes
                                subChild.SetValue(0, False)
                                If subChild.HasChildren Then
                                    For Each subSubChild As TreeListNode In subChild.Nodes
                                        subSubChild.SetValue(0, False)
                                    Next
                                End If
                            Next
                        End If
                    Next
                End If
            End If
        Catch ex As Exception

            Dim message As String = "An error occurred: " + ex.Message
            LoggerHelper.LogError(message)
            FlyoutMessageHelper.Show("Error", "An error occurred while RepositoryItemCheckEdit1_EditValueChanging: " + ex.Message, FlyoutMessageHelper.FlyoutMessageType.Error)

        End Try
    End Sub

    Public Sub SaveState() Implements InterfaceSettingsControl.SaveState
        save_state()
    End Sub

    ''' <summary>
    ''' Commits the group rows to the project. Each group takes the name and address-book cells of
    ''' its row, and as members the keys of its ticked zone rows followed by the old members that
    ''' the tree does not show (such as "plant/ZAC_0"). Its address-book entry is rewritten as
    ''' "fakebus - name". Groups whose row was deleted leave the project with their entries.
    ''' </summary>
    Private Sub save_state()
        Try
            Dim master = ProjMan.get_plant_list().FirstOrDefault(Function(p) p.IsMaster)
            For Each g As GroupUtilities.Group In ProjMan.get_user_groups()
                If Not GroupTreeList.Nodes.Any(Function(n) n.Tag = g.fakebus) Then
                    ProjMan.remove_user_group(g)
                    ProjMan.get_dab_entries().RemoveAll(Function(d) d.get_oid() = g.fakebus)
                End If
            Next
            Dim saved As New List(Of GroupUtilities.Group)
            For Each node As TreeListNode In GroupTreeList.Nodes
                Dim grp = _MeGRPList.First(Function(g) g.fakebus = node.Tag)
                grp.name = node.GetValue(1)
                grp.addressBook = CStr(node.GetValue(3))
                Dim shown As New List(Of String)
                Dim members As New List(Of String)
                For Each plantNode As TreeListNode In node.Nodes
                    For Each unitNode As TreeListNode In plantNode.Nodes
                        For Each zone As TreeListNode In unitNode.Nodes
                            Dim key As String = zone.GetValue(2)
                            If key Is Nothing Then Continue For
                            shown.Add(key)
                            If zone.GetValue(0) = True AndAlso Not members.Contains(key) Then members.Add(key)
                        Next
                    Next
                Next
                members.AddRange(grp.get_members().Where(Function(m) Not shown.Contains(m)))
                grp.update_members(members)
                updateStatusGroup(grp, master.Id.ToString())
                ProjMan.update_user_group_proj(grp)
                Dim fakebus = grp.fakebus
                ProjMan.get_dab_entries().RemoveAll(Function(d) d.get_oid() = fakebus)
                If Not String.IsNullOrEmpty(grp.addressBook) Then
                    Dim entry As New Selection.tDABENTRY
                    entry.set_id(CInt(grp.addressBook))
                    entry.set_dest(fakebus & " - " & grp.name)
                    ProjMan.set_destById(entry)
                End If
                saved.Add(grp)
            Next
            _MeGRPList = saved
            SetSaved()
        Catch ex As Exception
            LoggerHelper.LogError("An error occurred: " + ex.Message)
            FlyoutMessageHelper.Show("Error", "An error occurred while saving groups: " + ex.Message, FlyoutMessageHelper.FlyoutMessageType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Only raises result with Cancel; nothing in this control is reset.
    ''' </summary>
    Public Sub DiscardState() Implements InterfaceSettingsControl.DiscardState
        RaiseEvent result(System.Windows.Forms.DialogResult.Cancel)
    End Sub

    Public Event result(dr As DialogResult)

    ''' <summary>
    ''' Called from the constructor and on culture change. NEW_GRP_BUT.Text and Me.Text are set only
    ''' in the constructor, so they stay in the old language.
    ''' </summary>
    Public Sub Localize() Implements ILocalizable.Localize
        LayoutControlItem3.Text = "Group management".Localize
        LayoutControlItem1.Text = "Search node:".Localize
        GroupColumn.Caption = "Name".Localize
    End Sub

    Private Sub GroupConfig_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Stops users from rearranging the layout at run time.
        LayoutControl1.AllowCustomization = False
    End Sub
    Private Sub updateStatusGroup(ByRef grp As GroupUtilities.Group, idMaster As String)
        If Not grp.fakebus Is Nothing AndAlso Not String.IsNullOrEmpty(grp.fakebus) Then
            grp.isLoop = grp.GetMembersForBuild().Any(Function(bus) bus.Substring(0, bus.IndexOf(":")) <> idMaster)
        End If
    End Sub

    Private Sub PictureEdit1_Click(sender As Object, e As EventArgs) Handles PictureEdit1.Click

        ' Only one notebook popup exists at a time; NoteManager.PopupForm holds it until
        ' FormClosed clears it.
        If NoteManager.PopupForm IsNot Nothing AndAlso Not NoteManager.PopupForm.IsDisposed Then
            ' If it's already open, bring it to the front
            NoteManager.PopupForm.Focus()
            Return
        End If

        ' Create a new form to host the NotebookControl
        Dim popupForm As New DevExpress.XtraEditors.XtraForm() With {
            .Text = "Notebook",
            .Size = New Size(450, 250),
            .StartPosition = FormStartPosition.Manual,
            .Location = New Point(System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width - 460, 10),
            .FormBorderStyle = FormBorderStyle.Sizable,
            .MaximizeBox = False,
            .TopMost = True,
            .ShowIcon = False
        }

        ' Create the Notebook control
        Dim noteControl As New NotebookControl() With {
            .Dock = DockStyle.Fill
        }

        ' The popup starts with the group note stored in the project, if any.
        If Not String.IsNullOrEmpty(ProjMan.getNoteGroup()) Then
            noteControl.NotesText = ProjMan.getNoteGroup()
        End If

        ' Subscribe to the save event
        AddHandler noteControl.SaveClicked, Sub(notesText As String)
                                                ' Save the notes text
                                                SaveNoteState(notesText)
                                                ' Saves first; closing then fires FormClosing, which
                                                ' saves the current text again.
                                                popupForm.Close()
                                            End Sub

        ' Subscribe to the discard event
        AddHandler noteControl.DiscardClicked, Sub()
                                                   ' Restores the stored text before closing, so the
                                                   ' save in FormClosing writes back the unchanged
                                                   ' note.
                                                   noteControl.NotesText = ProjMan.getNoteGroup()
                                                   popupForm.Close()
                                               End Sub

        ' Subscribe to the clear event
        AddHandler noteControl.ClearClicked, Sub()
                                                 ' Only empties the editor; the empty note is stored
                                                 ' when the form closes or Save is clicked.
                                                 noteControl.NotesText = String.Empty
                                             End Sub


        ' Add the Notebook control to the popup form
        popupForm.Controls.Add(noteControl)

        ' Subscribe to the form's Closing event to save the note when the form is closed
        AddHandler popupForm.FormClosing, Sub(sender2 As Object, e2 As FormClosingEventArgs)
                                              ' Save the note when the form is closed
                                              SaveNoteState(noteControl.NotesText)
                                          End Sub


        ' Subscribe to the FormClosed event to nullify the reference when the form is closed
        AddHandler popupForm.FormClosed, Sub(sender2 As Object, e2 As FormClosedEventArgs)
                                             ' Clearing the reference lets the next click build a
                                             ' new popup.
                                             NoteManager.PopupForm = Nothing
                                         End Sub


        ' Closes the popup 100 ms after it loses focus; closing goes through FormClosing, so the
        ' note is saved.
        AddHandler popupForm.Deactivate, Sub(sender2 As Object, e2 As EventArgs)

                                             ' Close the popup shortly after it loses focus

                                             Dim timer As New System.Windows.Forms.Timer With {.Interval = 100} ' A shorter interval
                                             AddHandler timer.Tick, Sub()
                                                                        ' Each Deactivate creates a new timer, which stops
                                                                        ' and disposes itself on its first tick; the
                                                                        ' IsDisposed test covers a popup that has already
                                                                        ' closed.
                                                                        timer.Stop()
                                                                        timer.Dispose()
                                                                        If popupForm IsNot Nothing AndAlso Not popupForm.IsDisposed Then
                                                                            popupForm.Close()
                                                                        End If
                                                                    End Sub
                                             timer.Start()
                                         End Sub


        ' Show the popup and set the reference in NoteManager
        NoteManager.ShowPopup(popupForm)


    End Sub


    Private Sub SaveNoteState(notes As String)

        ' Marks an unsaved change only when the text differs from the stored note; the note is
        ' written to the project in either case.
        If ProjMan.getNoteGroup() <> notes Then
            SetChanged()
        End If

        ' Save the note state for the group
        ProjMan.addNote_grp(notes)

    End Sub
End Class
