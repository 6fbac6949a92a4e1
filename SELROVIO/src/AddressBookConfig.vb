Imports TORVEREX
Imports TORVEREX.Funzioni
Imports TORVEREX.sel
Imports TORVEREX.grp
Imports TORVEREX.plant
Imports TORVEREX.Types

Public Class AddressBookConfig
    Implements InterfaceSettingsControl, ILocalizable, IUnsavedChanges

    Private _hasUnsavedChanges As Boolean = False

    Public ReadOnly Property HasUnsavedChanges As Boolean Implements IUnsavedChanges.HasUnsavedChanges
        Get
            Return _hasUnsavedChanges
        End Get
    End Property

    ''' <summary>
    ''' Sets isInitialize before anything else so that the cell and node events raised while the
    ''' editor lists and rows are loaded do not mark the panel as changed; the flag is cleared only
    ''' after all loading steps have run.
    ''' </summary>
    Public Sub New()
        isInitialize = True
        InitializeComponent()
        ' The number and destination drop-down lists are filled before populate_list so that the
        ' rows it loads already have their editor items ready.
        updateAddressList()
        updateDestinationList()
        AddHandler Translator.CultureChanged, AddressOf OnCultureChanged
        AddHandler Me.Disposed, Sub(s, e) RemoveHandler Translator.CultureChanged, AddressOf OnCultureChanged
        ' NodeChanged is hooked before populate_list, so the rows added there raise it, but
        ' SetChanged ignores them because isInitialize is still True.
        AddHandler AddressTreeList.NodeChanged, AddressOf OnNodeChanged
        populate_list()
        Localize()
        CheckZoneAndGroupCountAndDisableButton()
        ' updateGroupName must run before updateRackName: it writes the group type, or an empty
        ' string, into every row's rack column, and updateRackName then overwrites the zone rows
        ' with their rack name.
        updateGroupName()
        updateRackName()
        isInitialize = False
    End Sub
    ' metodo notifica le modifiche allo stato _hasUnsavedChanges
    Private Sub OnNodeChanged(sender As Object, e As DevExpress.XtraTreeList.NodeChangedEventArgs)
        ' Every node change, such as an append or a removal, counts as an unsaved change once
        ' construction is over.
        SetChanged()
    End Sub
    ' Metodo per notificare che ci sono modifiche non salvate
    Public Sub SetChanged()
        ' Changes are only recorded after the constructor has finished loading; SetSaved and
        ' SaveState are the only places that clear the flag.
        If Not isInitialize Then _hasUnsavedChanges = True

    End Sub

    ' Metodo per notificare che le modifiche sono state salvate
    Public Sub SetSaved()
        _hasUnsavedChanges = False
    End Sub

    Private Sub OnCultureChanged()
        Localize()
    End Sub

    Public Sub RevertState() Implements IUnsavedChanges.RevertState

    End Sub
    ''' <summary>
    ''' Edits to a cell that the user commits are recorded as unsaved changes.
    ''' </summary>
    Private Sub AddressTreeList_CellValueChanged(sender As Object, e As DevExpress.XtraTreeList.CellValueChangedEventArgs) Handles AddressTreeList.CellValueChanged
        SetChanged()
    End Sub

#Region "Public Event and properties"
    ''' <summary>
    ''' Raised with DialogResult.Cancel by DiscardState so the host can close or leave the panel.
    ''' </summary>
    Public Event result(ByVal dr As DialogResult)
    ''' <summary>
    ''' True only while the constructor runs; SetChanged checks it to ignore the events caused by
    ''' the initial load.
    ''' </summary>
    Private isInitialize As Boolean = False

#End Region

    ''' <summary>
    ''' Turns off automatic numbering when the zones across all plants plus the user groups would
    ''' not fit into the numbers 1 to 999 that GetNextAvailableSelId hands out; for example 950
    ''' zones and 60 groups give 1010, so the button is disabled. It is checked once, in the
    ''' constructor.
    ''' </summary>
    Private Sub CheckZoneAndGroupCountAndDisableButton()
        Dim count As Integer = 0
        Dim groupCount As Integer = 0
        ' UpdatedZones maps each plant name to its zone dictionary; each value is read late-bound
        ' here only for its Count.
        Dim zoneOnThePlantsDictionary As Hashtable = ProjMan.UpdatedZones()
        For Each zoneDict As Object In zoneOnThePlantsDictionary.Values
            count += zoneDict.Count
        Next
        groupCount = ProjMan.get_user_groups().Count

        If (count + groupCount > 999) Then
            AutomaticSetBtn.Enabled = False
        Else
            AutomaticSetBtn.Enabled = True
            AutomaticSetBtn.BackColor = Color.White
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the tree from the project's address book, loading only the entries marked as used;
    ''' the number goes into column 0 and the destination text into column 1.
    ''' </summary>
    Public Sub populate_list()
        Try
            ' Clearing first means a second call replaces the rows instead of duplicating them.
            AddressTreeList.Nodes.Clear()

            ' popolo rubrica
            Dim dabEntries As IEnumerable(Of tDABENTRY) = ProjMan.get_dab_entries().Where(Function(x) x.isUsed)

            For Each dab As tDABENTRY In dabEntries

                ' carico nella treelist
                AddressTreeList.Nodes.Add(dab)
                ' The entry object is the node's data, but its number and destination are also
                ' written explicitly into the two cells, which is where the search, save and
                ' delete code reads them.
                AddressTreeList.Nodes.LastNode.SetValue(0, dab.get_id())
                AddressTreeList.Nodes.LastNode.SetValue(1, dab.get_dest())
            Next

        Catch ex As Exception
            LoggerHelper.LogError("An error occurred: " & ex.Message)
            FlyoutMessageHelper.Show("Error", "An error occurred while populating the list: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.Warning)
        End Try
    End Sub
    ' metodo per aggiornare le info del rack
    Private Sub updateRackName()
        ' Fills the rack column for zone rows by looking up each row's destination text in the
        ' project's zones; rows starting with "G" are left alone, and so are rows with no rack
        ' match, which keep whatever is already in that column.
        Try
            For Each Node As DevExpress.XtraTreeList.Nodes.TreeListNode In AddressTreeList.Nodes
                ' verifico se è uno zone
                Dim zona As String = Node.GetValue(AddressTreeList.Columns("destination")).ToString()
                Dim rackName As String = FindRackName(zona)

                ' Only a non-empty rack name overwrites the cell, so a destination with no match
                ' keeps the value that updateGroupName wrote.
                If Not zona.StartsWith("G") AndAlso Not String.IsNullOrEmpty(rackName) Then
                    Node.SetValue(AddressTreeList.Columns("rackName"), rackName)
                End If
            Next
        Catch ex As Exception
            MessageBox.Show($"An error occurred while updating rack names: {ex.Message}", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ' metodo per aggiornare le info del rack se cambio l'header
    Private Sub updateGroupName()
        ' Writes the group type of every row into the rack column: "Loop" or "Local" for group
        ' destinations and an empty string for everything else. It is always followed by
        ' updateRackName, which replaces the empty strings on zone rows.
        Try
            For Each Node As DevExpress.XtraTreeList.Nodes.TreeListNode In AddressTreeList.Nodes
                ' verifico se è uno zone
                Dim selectedGroup As String = Node.GetValue(AddressTreeList.Columns("destination")).ToString()
                Dim type As String = findGroupType(selectedGroup)
                Node.SetValue(AddressTreeList.Columns("rackName"), type)
            Next
        Catch ex As Exception
            MessageBox.Show($"An error occurred while updating rack names: {ex.Message}", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Classifies a destination text by its prefix and returns "Loop", "Local", or an empty string
    ''' when it is not a group.
    ''' </summary>
    Private Function findGroupType(selectedGroup As String) As String
        Dim groups As String = ""
        Try
            ' "GL" is tested before "G" because every "GL" text also starts with "G"; reversing
            ' the order would label loop groups as "Local". For example, "GL:5:7 - Hall" gives
            ' "Loop" and "G:5:7 - Hall" gives "Local".
            If selectedGroup.StartsWith("GL") Then
                groups = "Loop"
            ElseIf selectedGroup.StartsWith("G") Then
                groups = "Local"
            End If
            Return groups
        Catch ex As Exception
            MessageBox.Show($"An error occurred while updating rack names: {ex.Message}", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return groups
        End Try
    End Function
    ' metodo per aggiornare la lista degli indirizzi
    Private Sub updateAddressList()
        ' Resets the number drop-down to the project's list of valid ids; it runs at construction
        ' and after each save, and AddItemBtn_Click replaces these items with only the free
        ' numbers.
        RepositoryItemComboBoxAddress.Items.Clear()
        Dim validDabIds = ProjMan.GetValidDabIdList()
        RepositoryItemComboBoxAddress.Items.AddRange(validDabIds)
    End Sub
    ' metodo per aggiornare la lista delle destinazioni
    Private Sub updateDestinationList()
        ' Fills the destination drop-down with the descriptions of the possible destinations
        ' sorted alphabetically, so the destination cell always holds a description string, not a
        ' BusItem.
        Try
            RepositoryItemComboBoxDestination.Items.Clear()

            Dim destinations = ProjMan.GetPossibleDestinations(True, 0)

            ' per ordinare la lista
            Dim destinationBusItemList = New List(Of BusItem)
            For Each Item As BusItem In destinations
                destinationBusItemList.Add(Item)
            Next

            ' The destinations are copied into a List only so they can be sorted in place by
            ' description.
            destinationBusItemList.Sort(Function(x, y) x.description.CompareTo(y.description))

            ' aggiungo gli item alla combobox
            For Each item In destinationBusItemList
                RepositoryItemComboBoxDestination.Items.Add(item.description)
            Next

            LoggerHelper.LogActivity("destination list updated successfully ")
        Catch ex As Exception
            LoggerHelper.LogError("An error occurred: " & ex.Message)
            FlyoutMessageHelper.Show("Error", "An error occurred while updateDestinationList: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.Warning)
        End Try

    End Sub
    ' metodo click per aggiungere un nuovo item all'indirizzario
    Private Sub AddItemBtn_Click(sender As Object, e As EventArgs) Handles AddBtn.Click
        ' Adds a row with the lowest number from 1 to 999 that no row in the tree is using yet,
        ' and narrows the number drop-down to the free numbers. The new row exists only in the
        ' tree until SaveState writes it to the project.
        Try
            Dim entry As New tDABENTRY ' creo un nuovo record
            Dim usedNumbers As List(Of Integer) = New List(Of Integer)
            usedNumbers = New List(Of Integer)
            ' Despite its name, usedNumbers starts as every number from 1 to 999 and, after the
            ' loop below, holds only the numbers that are still free.
            usedNumbers.AddRange(Enumerable.Range(1, 999).ToList())

            ' Verifica quali ID sono già in uso
            ' rimuovo dalla lista degli id usati l'id che è già in lista
            For Each node As DevExpress.XtraTreeList.Nodes.TreeListNode In AddressTreeList.Nodes
                ' Removing a number that is not in the list does nothing, so duplicate numbers in
                ' the tree are harmless here. For example, rows numbered 1, 2 and 4 leave 3, 5, 6
                ' … 999.
                usedNumbers.Remove(CInt(node.GetValue(0)))
            Next

            ' Aggiunge gli ID disponibili nel controllo di editing
            RepositoryItemComboBoxAddress.Items.Clear()
            ' The drop-down now offers only the free numbers, so picking a number in any row
            ' cannot choose one that is already taken at this moment.
            RepositoryItemComboBoxAddress.Items.AddRange(usedNumbers)

            ' Imposta l'ID minimo disponibile nella prima riga
            If usedNumbers.Count = 0 Then
                AlertHelper.Show("Warning".Localize(), "Impossible adding a new item. The maximum level has been reached.".Localize(), True, False)
                Return
            Else
                ' The list stays in ascending order, so First gives the smallest gap; with rows 1,
                ' 2 and 4 the new entry gets 3.
                entry.set_id(usedNumbers.First())
                AddressTreeList.AppendNode(entry, -1)
            End If

            LoggerHelper.LogActivity("Adding new destination successfully")
        Catch ex As Exception
            LoggerHelper.LogError("An error occurred: " & ex.Message)
            FlyoutMessageHelper.Show("Error", "An error occurred while Adding Item: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.Warning)
        End Try

    End Sub
    ' metodo change per il controllo di textbox per la ricerca utente
    Private Sub TextBoxSearchNumber_TextChanged(sender As Object, e As EventArgs) Handles TextBoxSearchNumber.TextChanged
        ' Shows the rows whose number contains the typed text as a substring, so "1" matches 1, 10
        ' and 21; an empty box shows every row.
        Dim filterText As String = TextBoxSearchNumber.Text

        For Each Node As DevExpress.XtraTreeList.Nodes.TreeListNode In AddressTreeList.Nodes
            ' Each search box sets the visibility of every row on its own, so the box typed in
            ' last decides what is shown and the other box's filter is not combined with it.
            If String.IsNullOrEmpty(filterText) OrElse Convert.ToString(Node.GetValue(0)).Contains(filterText) Then
                Node.Visible = True
            Else
                Node.Visible = False
            End If
        Next
    End Sub
    ' metodo change per il controllo di textbox per la ricerca destinazione
    Private Sub TextBoxSearchDest_TextChanged(sender As Object, e As EventArgs) Handles TextBoxSearchDest.TextChanged
        ' Filters rows by destination text, ignoring case; for example "hall" matches "Z1 - Hall".
        ' An empty box shows every row.
        Dim filterText As String = TextBoxSearchDest.Text

        For Each Node As DevExpress.XtraTreeList.Nodes.TreeListNode In AddressTreeList.Nodes
            If String.IsNullOrEmpty(filterText) OrElse Convert.ToString(Node.GetValue(1)).ToLower().Contains(filterText.ToLower()) Then
                Node.Visible = True
            Else
                Node.Visible = False
            End If
        Next
    End Sub
    ' metodo click per la repository item della combobox per la selezione della destinazione
    Private Sub RepositoryItemComboBoxDestination_Click(sender As Object, e As EventArgs) Handles RepositoryItemComboBoxDestination.Click
        Dim comboBoxEdit = CType(sender, DevExpress.XtraEditors.ComboBoxEdit)
    End Sub
    ' metodo change per il controllo per aprire lui combobox
    Private Sub AddressTreeList_RowCellClick(sender As Object, e As DevExpress.XtraTreeList.RowCellClickEventArgs) Handles AddressTreeList.RowCellClick
        ' A click on the number or destination cell opens the editor and drops its list down at
        ' once, so one click is enough to choose a value.
        Dim column As DevExpress.XtraTreeList.Columns.TreeListColumn = AddressTreeList.FocusedColumn
        If column.FieldName = "destination".Localize() OrElse column.FieldName = "selId".Localize() Then
            AddressTreeList.ShowEditor()
            Dim comboEdit As DevExpress.XtraEditors.ComboBoxEdit = TryCast(AddressTreeList.ActiveEditor, DevExpress.XtraEditors.ComboBoxEdit)
            If comboEdit IsNot Nothing Then
                comboEdit.ShowPopup()
            End If
        End If
    End Sub
    ' metodo per dicartare e uscire dalla configurazione
    Public Sub DiscardState() Implements InterfaceSettingsControl.DiscardState
        ' Leaves the project data as it is and only tells the host, through the result event, that
        ' the panel was cancelled.
        RaiseEvent result(DialogResult.Cancel)
    End Sub
    ' metodo per salvare lo stato della configurazione
    Public Sub SaveState() Implements InterfaceSettingsControl.SaveState

        Try
            Dim dabentry As New tDABENTRY

            ' The project's whole address book is deleted first and then rebuilt from the rows in
            ' the tree, so the tree is the only source of what gets saved.
            ProjMan.DeleteAllDabs()

            Dim nodesToDelete As New List(Of DevExpress.XtraTreeList.Nodes.TreeListNode)

            For Each Node As DevExpress.XtraTreeList.Nodes.TreeListNode In AddressTreeList.Nodes
                ' A row without a destination is not saved; it is collected and removed after the
                ' loop, because removing nodes while For Each walks the collection would break the
                ' enumeration.
                If Node.GetValue(1) IsNot Nothing Then
                    dabentry.set_dest(Node.GetValue(1))
                Else
                    nodesToDelete.Add(Node)
                    Continue For
                End If

                If Node.GetValue(0) IsNot Nothing Then
                    dabentry.set_id(CInt(Node.GetValue(0)))
                End If

                ' Assicurati che dabentry.dest sia assegnato correttamente
                If dabentry.get_dest() IsNot Nothing Then
                    ProjMan.AddDabEntry(dabentry)
                End If
            Next

            ' Rows with no destination disappear from the view only now, after the rows that have
            ' one have been added to the project.
            For Each nodeToDelete In nodesToDelete
                AddressTreeList.Nodes.Remove(nodeToDelete)
            Next

            ' Any open notes window is closed as part of saving, which also stores its text
            ' through its FormClosing handler.
            NoteManager.ClosePopup()

            ' The changed flag is cleared and the number list is reloaded from the project, so the
            ' drop-down reflects the saved entries.
            SetSaved()
            updateAddressList()

        Catch ex As Exception
            LoggerHelper.LogError("An error occurred: " & ex.Message)
            FlyoutMessageHelper.Show("Error", "An error occurred while saving state: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.Warning)
        End Try

    End Sub
    ' metodo per riscriver le frasi nella lingua corrente
    Public Sub Localize() Implements ILocalizable.Localize

        ' Only the two search labels and the number and destination column captions are
        ' translated; this runs at construction and again on every CultureChanged.
        LayoutControlItem6.Text = "Search number:".Localize()
        LayoutControlItem5.Text = "Search destination".Localize()
        colSelId.Caption = "Number".Localize()
        colDestination.Caption = "Destination".Localize()
    End Sub

    Private Sub AddressBookConfig_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Stops users from rearranging the layout at run time.
        LayoutControl1.AllowCustomization = False
    End Sub

    ' metodo per aggiornare gli indirizzi in con le nuove zone aggiunte
    Private Sub AutomaticSetBtn_Click(sender As Object, e As EventArgs) Handles AutomaticSetBtn.Click
        ' Throws away all rows and renumbers every zone of every plant, and then every user group,
        ' from 1 upward. The new rows stay in the tree only until SaveState, but the group fields
        ' changed below are changed on the project's group objects straight away.
        Try
            ' messagio di warning
            Dim dr As DialogResult = FlyoutMessageHelper.Show("Address Book Assignment".Localize(), "This action will delete previous address book entries. Are you sure you want to proceed?".Localize(), FlyoutMessageHelper.FlyoutMessageType.Question)
            ' Both No and Cancel leave the tree untouched; only an explicit confirmation goes on
            ' to clear it.
            If dr = DialogResult.No OrElse dr = DialogResult.Cancel Then Exit Sub

            Dim tmpDict As Dictionary(Of String, String) = Nothing
            Dim zoneOnThePlantsDictionary As Hashtable = ProjMan.UpdatedZones()
            ' usedSelIds starts empty for each run, so numbering always restarts at 1, in the
            ' order zones first, then groups.
            AddressTreeList.Nodes.Clear()
            ' HashSet per tenere traccia dei numeri già usati
            Dim usedSelIds As New HashSet(Of Integer)()

            ' Update repository item if it is null
            If RepositoryItemComboBoxAddress Is Nothing Then
                RepositoryItemComboBoxAddress = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
                RepositoryItemComboBoxAddress.Items.Clear()
                RepositoryItemComboBoxAddress.Items.AddRange(Enumerable.Range(1, 999).Select(Function(n) n.ToString()).ToArray())
            End If

            ' Aggiunge zone alla treelist
            Dim zoneComparer = New OidComparer()
            ' Plants are visited in plant_list order, and only plants that have an entry in the
            ' zone table add rows.
            For Each plant As tPLANT In ProjMan.get_plant_list()
                If zoneOnThePlantsDictionary IsNot Nothing AndAlso zoneOnThePlantsDictionary.ContainsKey(plant.GetName) Then
                    tmpDict = DirectCast(zoneOnThePlantsDictionary.Item(plant.GetName), Dictionary(Of String, String))

                    ' Each plant's zones are sorted by key with OidComparer before numbering, so
                    ' numbers follow that order within a plant.
                    tmpDict = tmpDict.OrderBy(Function(kvp) kvp.Key, zoneComparer).ToDictionary(Function(kvp) kvp.Key, Function(kvp) kvp.Value)

                    For Each kvp As KeyValuePair(Of String, String) In tmpDict
                        ' Only the text after the first "-" is kept as the name, and only up to
                        ' any second "-": "X-Hall" gives "Hall", "A-B-C" gives "B", and a value
                        ' with no "-" is used whole.
                        Dim name As String = If(kvp.Value.Contains("-"), kvp.Value.Split("-"c)(1), kvp.Value)
                        ' The destination is written as "key - name", for example "Z1 - Hall";
                        ' FindRackName rebuilds the same form to find this zone's rack.
                        Dim selIdDestination As String = $"{kvp.Key} - {name}"
                        Dim node As DevExpress.XtraTreeList.Nodes.TreeListNode = AddressTreeList.AppendNode(New Object() {Nothing, selIdDestination}, Nothing)

                        ' Get the next available selId
                        Dim nextSelId As Integer = GetNextAvailableSelId(usedSelIds)

                        If nextSelId > 999 Then
                            FlyoutMessageHelper.Show("Warning", "Address book number exceeded 999! Restarting numbering.".Localize(), FlyoutMessageHelper.FlyoutMessageType.Warning)
                            usedSelIds.Clear()
                            nextSelId = GetNextAvailableSelId(usedSelIds)
                        End If

                        ' Assign the selId and destination values
                        node.SetValue(colSelId, nextSelId)
                        node.SetValue(colDestination, selIdDestination)
                    Next
                End If
            Next
            ' aggiungo le zone agli indirizzi, per distinguerli da quelli assegnati allo stesso plexer, aggiungo lo zone in fantasia e cambio il nome
            Dim plantMaster As tPLANT = ProjMan.get_plant_list().Where(Function(p) p.IsMaster).FirstOrDefault
            ' Every user group gets one row after the zones; its prefix shows whether it is a loop
            ' group or a local one.
            For Each g As tGRP In ProjMan.get_user_groups()
                ' A group counts as a loop when any member's text before the first ":", read as a
                ' number, differs from the master plant's Id; for example, with master Id 1 the
                ' members "1:4:2" and "2:1:1" make a loop. A group with no members counts as
                ' local.
                g.isLoop = g.GetMembersForBuild().Any(Function(bus) Not CDbl(bus.Substring(0, bus.IndexOf(":"))) = plantMaster.Id)
                If g.isLoop Then
                    ' The first ":" segment of fakebus is replaced by "GL" or "G" and the next two
                    ' are kept, so "X:5:7" becomes "GL:5:7". Because only the first segment
                    ' changes, running this again just switches the prefix.
                    g.fakebus = "GL:" & g.fakebus.Split(":")(1) & ":" & g.fakebus.Split(":")(2)
                Else
                    g.fakebus = "G:" & g.fakebus.Split(":")(1) & ":" & g.fakebus.Split(":")(2)
                End If

                Dim selIdDestination As String = $"{g.fakebus} - {g.name}"
                Dim node As DevExpress.XtraTreeList.Nodes.TreeListNode = AddressTreeList.AppendNode(New Object() {Nothing, selIdDestination}, Nothing)

                ' Get the next available selId
                Dim nextSelId As Integer = GetNextAvailableSelId(usedSelIds)

                If nextSelId > 999 Then
                    FlyoutMessageHelper.Show("Warning", "Address book number exceeded 999! Restarting numbering.".Localize(), FlyoutMessageHelper.FlyoutMessageType.Warning)
                    usedSelIds.Clear()
                    nextSelId = GetNextAvailableSelId(usedSelIds)
                End If

                ' Assign the selId and destination values
                node.SetValue(colSelId, nextSelId)
                node.SetValue(colDestination, selIdDestination)
            Next
            ' aggiorno riferimento dei nomi di gruppo e rack
            updateGroupName()
            ' Rack names are filled after group names because updateGroupName blanks the rack
            ' column of every non-group row.
            updateRackName()

            LoggerHelper.LogActivity("Successfully populated the tree list.")
        Catch ex As Exception
            LoggerHelper.LogError($"An error occurred: {ex.Message}")
            FlyoutMessageHelper.Show("Error", $"An error occurred while populating the tree list: {ex.Message}", FlyoutMessageHelper.FlyoutMessageType.Warning)
        End Try
    End Sub
    ' metodo per vericare che se indice sia compreso tra 1 e 999
    Private Function GetNextAvailableSelId(usedSelIds As HashSet(Of Integer)) As Integer
        ' Scans 1 to 999 and claims the first number missing from the set, adding it so the next
        ' call moves on; with {1, 2, 4} used it returns 3.
        For i As Integer = 1 To 999
            If Not usedSelIds.Contains(i) Then
                usedSelIds.Add(i)
                Return i
            End If
        Next
        ' Zero comes back only when every number from 1 to 999 has been taken.
        Return 0 ' No available ID found
    End Function


    ''' <summary>
    ''' Searches every plant's zones for the one whose "key - name" text equals the given
    ''' destination, and returns that plant's name, with " (Master)" added for the master plant; it
    ''' returns Nothing when no zone matches.
    ''' </summary>
    Private Function FindRackName(selectedZone As String) As String
        ' Iterate through each rack in the Hashtable
        For Each kvp As DictionaryEntry In ProjMan.UpdatedZones()
            Dim rackName As String = kvp.Key.ToString()

            ' takes the dictionary associated with the rack
            Dim rackZones As Dictionary(Of String, String)
            Try
                rackZones = CType(kvp.Value, Dictionary(Of String, String))
            Catch ex As InvalidCastException
                MessageBox.Show($"Invalid value type for rack '{rackName}'. Expected Dictionary(Of String, String).", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Continue For
            End Try

            ' iterates through each zone in the rack
            For Each zoneKvp As KeyValuePair(Of String, String) In rackZones
                Dim zone As String = zoneKvp.Key
                ' The name is taken after the last "-", so a value such as "X-Hall" compares as
                ' "Z1 - Hall" against the destination text.
                Dim zoneName As String = zoneKvp.Value.Substring(zoneKvp.Value.LastIndexOf("-") + 1)

                ' verifies if the zone matches the selected zone
                If $"{zone} - {zoneName}" = selectedZone Then
                    Dim plant As tPLANT = FindPlantByRackName(rackName)

                    Dim result As String = ""

                    ' The suffix marks the master plant in the rack column; for example "Rack A"
                    ' would show as "Rack A (Master)".
                    If plant.IsMaster Then
                        result = $"{rackName} (Master)"
                    Else
                        result = rackName
                    End If
                    ' returns the associated rack name
                    Return result
                End If
            Next
        Next
        ' return Nothing if no match found
        Return Nothing
    End Function
    ' funzione che ricercha la centralina(plexer) a seguito del nome
    Private Function FindPlantByRackName(rackName As String) As tPLANT
        ' Returns the first plant whose name equals the given text exactly, or Nothing.
        Dim plantList As List(Of tPLANT) = ProjMan.get_plant_list()

        For Each plant As tPLANT In plantList
            If plant.GetName = rackName Then
                Return plant
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' While a destination is being changed, the row's rack column is updated to match the new
    ''' value before it is committed: a group type for "G" texts, otherwise the zone's rack name.
    ''' </summary>
    Private Sub AddressTreeList_CellValueChanging(sender As Object, e As DevExpress.XtraTreeList.CellValueChangedEventArgs) Handles AddressTreeList.CellValueChanging
        ' Check if the column being changed is the zone name column
        If e.Column.FieldName = "destination" Then
            Dim newZone As String = e.Value.ToString()
            Dim rackName As String

            ' Check if newZone starts with "G" or "GL"
            If newZone.StartsWith("G") OrElse newZone.StartsWith("GL") Then
                ' findGroupType always returns a type for texts starting with "G", so the error
                ' message in the Else branch is not reached from here.
                Dim type As String = findGroupType(newZone)
                If Not String.IsNullOrEmpty(type) Then
                    Dim treeList As DevExpress.XtraTreeList.TreeList = CType(sender, DevExpress.XtraTreeList.TreeList)
                    e.Node.SetValue(treeList.Columns("rackName"), type)
                Else
                    MessageBox.Show($"Rack for zone '{newZone}' not found!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Else
                ' if the new zone is not a Group or a Loop calculates it rackname according to the info in the memory

                ' find the corresponding rack name for the new zone
                rackName = FindRackName(newZone)

                ' (&& quella cella non è un gruppo una loop, non può avere rack)
                ' updates the rack name in the "rackName" column
                If Not String.IsNullOrEmpty(rackName) Then
                    ' The sender is the tree list itself, so its rackName column is the same one
                    ' the update methods write.
                    Dim treeList As DevExpress.XtraTreeList.TreeList = CType(sender, DevExpress.XtraTreeList.TreeList)
                    e.Node.SetValue(treeList.Columns("rackName"), rackName)
                Else
                    MessageBox.Show($"Rack for zone '{newZone}' not found!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If

        End If
    End Sub


    ''' <summary>
    ''' Asks for confirmation and then removes the selected rows from the tree only; the project's
    ''' address book changes when SaveState rebuilds it from the remaining rows.
    ''' </summary>
    Private Sub TsDelete_Click(sender As Object, e As EventArgs) Handles TsDelete.Click
        Try
            Dim node As DevExpress.XtraTreeList.Nodes.TreeListNode = AddressTreeList.FocusedNode
            Dim dr As DialogResult = FlyoutMessageHelper.Show("Removing address book".Localize(), "Do you really want to remove the selected address book?".Localize(), FlyoutMessageHelper.FlyoutMessageType.Question)

            If dr = DialogResult.Yes Then

                ProjMan.GetDabEntryBySelId(CInt(node.GetValue(0)))

                ' Rimuovi il nodo dalla TreeList
                AddressTreeList.DeleteSelectedNodes()
            End If

        Catch ex As Exception
            LoggerHelper.LogError("An error occurred: " & ex.Message)
            FlyoutMessageHelper.Show("Error", "An error occurred while Deleting group: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the notes text in the project every time, but marks the panel as changed only when it
    ''' differs from what is already stored, so saving the same text twice flags nothing.
    ''' </summary>
    Private Sub SaveNoteState(ByVal notes As String)
        ' Salva le note senza aprire un'istanza di Notes_Form
        If ProjMan.getDabNote() <> notes Then SetChanged()

        ' This can run twice for one close, once from the Save handler and once from FormClosing;
        ' the second call finds the text unchanged and does not flag it again.
        ProjMan.addDabNote(notes)
    End Sub

    ''' <summary>
    ''' Opens a single floating notes window for the address book, or focuses it if it is already
    ''' open; whatever way the window closes, its text is stored through SaveNoteState.
    ''' </summary>
    Private Sub PictureEdit1_Click_1(sender As Object, e As EventArgs) Handles PictureEdit1.Click
        ' Verifica se esiste già una finestra di popup e non è stata chiusa
        If NoteManager.PopupForm IsNot Nothing Then
            ' A reference to a form that has already been disposed is dropped, so a fresh window
            ' is built instead of focusing a dead one.
            If Not NoteManager.PopupForm.IsDisposed Then
                NoteManager.PopupForm.Focus()
                Exit Sub
            Else
                ' Se la finestra è stata chiusa, resetta il riferimento
                NoteManager.PopupForm = Nothing
            End If
        End If

        ' The 450-pixel-wide window is placed 460 pixels left of the right edge of the primary
        ' screen's working area, leaving a 10-pixel gap on the right, and 10 pixels from the top.
        Dim noteForm As New DevExpress.XtraEditors.XtraForm() With {
        .Text = "Notebook",
        .Size = New Size(450, 250),
        .StartPosition = FormStartPosition.Manual,
        .Location = New Point(Screen.PrimaryScreen.WorkingArea.Width - 460, 10),
        .FormBorderStyle = FormBorderStyle.Sizable,
        .MaximizeBox = False,
        .TopMost = True,
        .ShowIcon = False
    }

        Dim notebookControl As New NotebookControl() With {.Dock = DockStyle.Fill}

        If Not String.IsNullOrEmpty(ProjMan.getDabNote) Then
            notebookControl.NotesText = ProjMan.getDabNote
        End If

        noteForm.Controls.Add(notebookControl)

        ' Save stores the text before closing; the FormClosing handler then stores it again, which
        ' changes nothing.
        AddHandler notebookControl.SaveClicked, Sub(notesText As String)
                                                    SaveNoteState(notesText)
                                                    noteForm.Close()
                                                End Sub

        ' Discard first puts the stored note back in the editor, so the FormClosing save writes
        ' the same text and no change is flagged.
        AddHandler notebookControl.DiscardClicked, Sub()
                                                       notebookControl.NotesText = ProjMan.getDabNote
                                                       noteForm.Close()
                                                   End Sub

        ' Clear only empties the editor; the empty text is stored when the window closes.
        AddHandler notebookControl.ClearClicked, Sub()
                                                     notebookControl.NotesText = String.Empty
                                                 End Sub

        ' Every way of closing, including the Deactivate timer and the window's close button, goes
        ' through here and stores the current text.
        AddHandler noteForm.FormClosing, Sub(sender2, e2)
                                             SaveNoteState(notebookControl.NotesText)
                                         End Sub

        ' Clearing the reference lets the next click on the picture open a new window.
        AddHandler noteForm.FormClosed, Sub(sender2, e2)
                                            NoteManager.PopupForm = Nothing ' Resetta il riferimento quando la finestra viene chiusa
                                        End Sub

        ' Chiudi automaticamente la finestra se perde il focus da 100 ms (questo è utile anche per i dispositivi touchscreen)
        AddHandler noteForm.Deactivate, Sub(sender2, e2)
                                            ' Losing focus closes the window after 100 ms, which
                                            ' also saves the notes; the timer stops and disposes
                                            ' itself on its first tick, and the disposed check
                                            ' covers a window that was already closed in the
                                            ' meantime.
                                            Dim timer As New Timer()
                                            timer.Interval = 100
                                            AddHandler timer.Tick, Sub()
                                                                       timer.Stop()
                                                                       timer.Dispose()
                                                                       If noteForm IsNot Nothing AndAlso Not noteForm.IsDisposed Then
                                                                           noteForm.Close()
                                                                       End If
                                                                   End Sub
                                            timer.Start()
                                        End Sub

        ' Mostra la finestra popup e memorizza il riferimento
        NoteManager.ShowPopup(noteForm)
    End Sub

    ''' <summary>
    ''' Printing is handed off entirely to the helper; nothing from this panel's tree is passed to
    ''' it.
    ''' </summary>
    Private Sub PrintPhonebook_Click(sender As Object, e As EventArgs) Handles ButtonEdit1.Click
        PrinPhonebooktHelper.PrintPhonebook()
    End Sub
End Class
