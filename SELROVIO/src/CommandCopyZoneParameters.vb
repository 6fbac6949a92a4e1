Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports TORVEREX
Imports TORVEREX.zac

Public Class CommandCopyZoneParameters
    Implements InterfaceSettingsControl
    Implements ILocalizable

    ''' <summary>
    ''' Display text of the checked source zone. It is set at the start of each copy and reused in
    ''' log lines and messages.
    ''' </summary>
    Private _sourceZone As String
    Private _destinationZone As String
    Private _control As XtraUserControl
    ''' <summary>
    ''' Raised with DialogResult.Cancel by DiscardState. Nothing here raises it with another result.
    ''' </summary>
    Public Event result(dr As DialogResult)
    ''' <summary>
    ''' True while LoadZonesForRack rebuilds a list, so the SelectedIndexChanged handlers do not
    ''' check items while the list is cleared and its selection reset.
    ''' </summary>
    Dim _isLoadingZones As Boolean = False

    Public Sub New()
        InitializeComponent()

        ' Both combos share one handler, which tells them apart by sender. They are wired before
        ' PopulateComboBoxes, so the default selection it sets already loads zones.
        AddHandler cmbSourceRack.SelectedValueChanged, AddressOf OnRackSelectionChanged
        AddHandler cmbDestinationRack.SelectedValueChanged, AddressOf OnRackSelectionChanged

        PopulateComboBoxes()
        ' SelectedItem is Nothing only when PopulateComboBoxes found no racks. Both combos are
        ' filled and selected together, so checking the source one covers the destination too.
        If cmbSourceRack.SelectedItem IsNot Nothing Then
            LoadZonesForRack(cmbSourceRack.SelectedItem.ToString(), lstSourceZone)
            LoadZonesForRack(cmbDestinationRack.SelectedItem.ToString(), lstDestinationZone)
        End If

        AddHandler Translator.CultureChanged, AddressOf OnCultureChanged
        AddHandler Me.Disposed, Sub(s, e) RemoveHandler Translator.CultureChanged, AddressOf OnCultureChanged
        Localize()
    End Sub

#Region "Check ListBox"

    Private Sub chkListZone_ItemCheck(sender As Object, e As ItemCheckEventArgs)
        Dim chkList As CheckedListBoxControl = CType(sender, CheckedListBoxControl)

        If e.State = CheckState.Checked AndAlso chkList.CheckedItems.Count > 0 Then
            For i As Integer = 0 To chkList.ItemCount - 1
                If i <> e.Index Then
                    chkList.SetItemChecked(i, False)
                End If
            Next
        End If
    End Sub

#End Region

    Private Sub PopulateComboBoxes()
        Dim plantList As List(Of TORVEREX.plant.tPLANT) = Funzioni.ProjMan.get_plant_list()
        ' With no plants the combos stay empty and unselected, which the constructor's guard
        ' relies on.
        If plantList Is Nothing OrElse plantList.Count <= 0 Then
            Return
        End If

        ' Both combos get the same names in plant_list order and both start on the first one.
        Dim pantNames As List(Of String) = plantList.Select(Function(plant) plant.GetName).ToList()

        cmbSourceRack.Properties.Items.AddRange(pantNames)
        cmbDestinationRack.Properties.Items.AddRange(pantNames)

        cmbSourceRack.SelectedItem = pantNames.FirstOrDefault()
        cmbDestinationRack.SelectedItem = pantNames.FirstOrDefault()
    End Sub

    Private Sub OnRackSelectionChanged(sender As Object, e As EventArgs)
        Dim cmb = CType(sender, ComboBoxEdit)

        ' A cleared selection, such as RefreshPage makes, is replaced by the first rack. That
        ' assignment raises this event again, so the zones reload before the rest of this call
        ' runs.
        If cmb.SelectedItem Is Nothing AndAlso cmb.Properties.Items.Count > 0 Then
            cmb.SelectedItem = cmb.Properties.Items(0)
        End If


        If sender Is cmbSourceRack Then
            LoadZonesForRack(cmb.SelectedItem.ToString(), lstSourceZone)
        ElseIf sender Is cmbDestinationRack Then
            LoadZonesForRack(cmb.SelectedItem.ToString(), lstDestinationZone)
        End If
    End Sub

    Private Sub LoadZonesForRack(selectedRack As String, chkList As CheckedListBoxControl)
        _isLoadingZones = True

        ' Working copy of the rack's zones. It stays empty when GetZonesForRack returns Nothing,
        ' which leads to the message below.
        Dim dict = New Dictionary(Of String, String)
        Dim zones As Dictionary(Of String, String) = GetZonesForRack(selectedRack)
        If zones IsNot Nothing Then
            For Each kvp As KeyValuePair(Of String, String) In zones
                dict.Add(kvp.Key, kvp.Value)
            Next
        End If

        ' Each colon-separated part is padded to five digits, so numeric parts sort by value:
        ' "1:10" becomes "00001:00010" and "1:9" becomes "00001:00009", placing 1:9 first. Parts
        ' longer than five characters are not padded and compare as text.
        Dim sortedKeys = dict.Keys.
        OrderBy(Function(k)
                    Dim parts = k.Split(":"c)
                    Return String.Join(":", parts.Select(Function(part) part.PadLeft(5, "0"c)))
                End Function).
        ToList()
        chkList.BeginUpdate()

        chkList.Items.Clear()

        For Each key In sortedKeys
            ' The list shows the dictionary values, not the keys. GetZoneByRackAndZone later maps
            ' a shown value back to its key.
            chkList.Items.Add(dict(key))
        Next

        ' Resetting the selection would otherwise fire SelectedIndexChanged and check an item. The
        ' loading flag suppresses that.
        chkList.SelectedIndex = -1
        chkList.EndUpdate()

        _isLoadingZones = False

        If dict.Count = 0 Then
            MessageBox.Show(
                "No zones available for the selected rack.".Localize(), "Information",
                MessageBoxButtons.OK, MessageBoxIcon.Information
            )
        End If
    End Sub

    ''' <summary>
    ''' Selecting a row also checks it. Nothing here unchecks earlier rows, so clicking several rows
    ''' leaves several checked.
    ''' </summary>
    Private Sub lstSourceZone_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstSourceZone.SelectedIndexChanged
        If _isLoadingZones = True Then
            Return
        End If

        Dim lb = CType(sender, CheckedListBoxControl)
        If lb.SelectedIndex >= 0 Then
            lb.SetItemChecked(lb.SelectedIndex, True)
        End If
    End Sub

    Private Sub lstDestinationZone_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstDestinationZone.SelectedIndexChanged
        If _isLoadingZones = True Then
            Return
        End If

        Dim lb = CType(sender, CheckedListBoxControl)
        If lb.SelectedIndex >= 0 Then
            lb.SetItemChecked(lb.SelectedIndex, True)
        End If
    End Sub

    ''' <summary>
    ''' Finds the plant whose name equals selectedRack and returns the UpdatedZones entry stored
    ''' under that name. The entry's keys go to GetZacByOid and its values are display names.
    ''' Returns Nothing when no plant matches or the name has no entry.
    ''' </summary>
    Private Function GetZonesForRack(selectedRack As String) As Dictionary(Of String, String)
        Dim rackZones As New Dictionary(Of String, String)()
        For Each rack As TORVEREX.plant.tPLANT In Funzioni.ProjMan.get_plant_list()
            Dim zonesKey As String = rack.GetName
            If selectedRack = zonesKey Then
                If Funzioni.ProjMan.UpdatedZones.ContainsKey(zonesKey) Then
                    Return CType(Funzioni.ProjMan.UpdatedZones()(zonesKey), Dictionary(Of String, String))
                End If
            End If
        Next
        Return Nothing
    End Function

    'Summary
    ' This function clears all selected items and resets the state of the list boxes and combo boxes.
    Private Sub RefreshPage()
        ' Setting SelectedIndex to -1 below goes through OnRackSelectionChanged, which selects the
        ' first rack again and reloads both lists.
        lstSourceZone.UnSelectAll()
        lstDestinationZone.UnSelectAll()
        cmbSourceRack.SelectedIndex = -1
        cmbDestinationRack.SelectedIndex = -1
    End Sub

    'Function to copy parameters from source to destinations
    Public Sub CopyParameters()
        Try
            If lstSourceZone.CheckedItems.Count = 0 OrElse lstDestinationZone.CheckedItems.Count = 0 Then
                FlyoutMessageHelper.Show("Error",
                                         "Please select both a source zone and at least one destination zone.".Localize(),
                                         FlyoutMessageHelper.FlyoutMessageType.Failure)
                Exit Sub
            End If

            ' Only the first checked source item is used, even when more are checked.
            _sourceZone = lstSourceZone.CheckedItems(0).ToString
            Dim sourceZone As tZAC = GetZoneByRackAndZone(cmbSourceRack.SelectedItem.ToString, _sourceZone)
            Dim zonesCopiedSuccessfully As Boolean = False
            Dim successfulDestinations As New List(Of String)
            ' Keyed by destination display text. It holds the validation messages that stopped a
            ' copy to that zone.
            Dim failedDestinations As New Dictionary(Of String, List(Of String))
            For Each dz In lstDestinationZone.CheckedItems
                Dim destinationZone As tZAC = GetZoneByRackAndZone(cmbDestinationRack.SelectedItem.ToString, dz.ToString)
                Dim validationErrors As List(Of String) = ZoneHelper.ValidateInternalMessages(sourceZone, destinationZone)
                If validationErrors.Any() Then
                    failedDestinations(dz.ToString) = validationErrors
                Else
                    If ZoneHelper.CopyZoneParameters(sourceZone, destinationZone) Then
                        zonesCopiedSuccessfully = True
                        successfulDestinations.Add(dz.ToString)
                        LoggerHelper.LogActivity($"Successfully copied parameters from {_sourceZone} to {dz.ToString}.")
                    Else
                        ' A copy that returns False is only logged. It is neither listed as a
                        ' success nor added to failedDestinations.
                        LoggerHelper.LogError($"Failed to copy parameters from {_sourceZone} to {dz.ToString}.")
                    End If
                End If
            Next
            ' Example: destinations A, B and C, where A copies, B has validation errors and C's
            ' copy returns False. The first message lists A, the second lists B with its errors,
            ' and C appears only in the log.
            If zonesCopiedSuccessfully = True Then
                Dim destinationString As String = String.Join(Environment.NewLine, successfulDestinations)
                FlyoutMessageHelper.Show("Success",
                                         "Parameters copied from".Localize() & " " & _sourceZone & " to:" & Environment.NewLine & destinationString,
                                         FlyoutMessageHelper.FlyoutMessageType.Failure)
            End If
            If failedDestinations.Any() Then
                Dim errorMessage As New Text.StringBuilder
                errorMessage.AppendLine($"Failed to copy parameters from {_sourceZone} to the following destination zone(s):".Localize())
                For Each failedZone In failedDestinations
                    errorMessage.AppendLine($"{failedZone.Key}:")
                    ' Distinct drops repeated messages for the same zone.
                    For Each validationError In failedZone.Value.Distinct()
                        errorMessage.AppendLine($" - {validationError}")
                    Next
                Next
                FlyoutMessageHelper.Show("Error", errorMessage.ToString(), FlyoutMessageHelper.FlyoutMessageType.Failure)
            ElseIf zonesCopiedSuccessfully = False Then
                FlyoutMessageHelper.Show("Error",
                                         "An error occurred while copying parameters.".Localize(),
                                         FlyoutMessageHelper.FlyoutMessageType.Failure)
            End If
            'Reset list boxes and combo boxes
            RefreshPage()
        Catch ex As Exception
            ' An exception skips RefreshPage, so the selections stay as the user left them.
            LoggerHelper.LogError($"An error occurred: {ex.Message} - StackTrace: {ex.StackTrace}")
            FlyoutMessageHelper.Show("Error",
                                     "An error occurred during the copying process.".Localize(),
                                     FlyoutMessageHelper.FlyoutMessageType.Failure)
        End Try
    End Sub

    Private Function GetZoneByRackAndZone(rack As String, zone As String) As tZAC
        Dim zonesForRack = GetZonesForRack(rack)
        If zonesForRack IsNot Nothing Then
            For Each kvp As KeyValuePair(Of String, String) In zonesForRack
                ' Matches on display text. If two zones share it, the first one the dictionary
                ' enumerates wins.
                If kvp.Value = zone Then
                    Return Funzioni.ProjMan.GetZacByOid(kvp.Key)
                End If
            Next
        End If
        Return Nothing
    End Function

    Private Sub OnCultureChanged()
        Localize()
    End Sub

    Public Sub Localize() Implements ILocalizable.Localize

        ' Runs at construction and on every CultureChanged. Only the two group captions are
        ' translated.
        LayoutControlGroupSource.Text = "Source".Localize()
        LayoutControlGroupDestination.Text = "Destination".Localize()

    End Sub

#Region "Toolbar implementation"

    Public Sub DiscardState() Implements InterfaceSettingsControl.DiscardState
        RaiseEvent result(DialogResult.Cancel)
    End Sub

    Public Sub SaveState() Implements InterfaceSettingsControl.SaveState
        Try
            ' CopyParameters catches its own exceptions, so this handler sees only ones thrown
            ' from inside that catch block.
            CopyParameters()
        Catch ex As Exception
            LoggerHelper.LogError("An error occurred: " & ex.Message)
            FlyoutMessageHelper.Show("Error",
                                     "An error occurred while saving state: " & ex.Message,
                                     FlyoutMessageHelper.FlyoutMessageType.Failure)
        End Try
    End Sub

#End Region

    Private Sub CommandCopyZoneParameters_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
