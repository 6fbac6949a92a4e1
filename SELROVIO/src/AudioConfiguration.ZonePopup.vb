Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports TORVEREX
Imports TORVEREX.Funzioni
Imports TORVEREX.sd
Imports TORVEREX.zac

Partial Public Class AudioConfiguration
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Re-selects popup rows the user tries to unselect when some zone's input 1 (gpi_0) or input 2
    ''' (gpi_1) has that zone's Oid as destination and a localized payload label equal to the
    ''' focused column's localized caption. A non-master plant also checks the zones of the plant
    ''' from ProjMan.get_plant(1). Selecting rows is never blocked.
    ''' </summary>
    Private Sub PopupGridView_SelectionChanged(sender As Object, e As DevExpress.Data.SelectionChangedEventArgs)
        If _isUpdatingSelection Then Return

        Dim editor As PopupContainerEdit = TryCast(GridViewFileList.ActiveEditor, PopupContainerEdit)

        ' Only changes made while the focused cell's popup is open are checked.
        If editor Is Nothing OrElse Not editor.IsPopupOpen Then Return

        ' Every row that is now unselected, and whose zone was in the cell when the popup opened,
        ' is checked. Exit For stops at the first matching zac
        ' per plant, so a zone is added at most once per plant scanned, but can appear twice on a
        ' non-master plant when both its own and the master's zones match.
        If e.ControllerRow < 0 Then
            ' l'utente ha fatto selezione multipla e non possoReferenziare lo zacOid, quindi crei liste di controllo, poi verifica la riga e l'input mex

            Dim allowedZones As New List(Of String)
            Dim controlZones As New List(Of String)
            ' The column caption is what links a column to an input: a zac only blocks the zone if
            ' its payload label localizes to the same text.
            Dim currentInput As String = GridViewFileList.FocusedColumn.Caption.Localize

            For i As Integer = 0 To (_popupGridView.RowCount - 1)
                If Not _popupGridView.IsRowSelected(i) Then
                    Dim selectedRowView As DataRowView = TryCast(_popupGridView.GetRow(i), DataRowView)
                    If selectedRowView IsNot Nothing Then
                        Dim selectedZoneName As String

                        Dim focusedRow = GridViewFileList.GetFocusedRow()
                        selectedZoneName = selectedRowView("ZoneName")?.ToString()

                        ' The zone is found by name, taking the first zac with that name.
                        Dim selectedZac As tZAC = _plant.get_all_zacs.FirstOrDefault(Function(x) x.name = selectedZoneName)

                        If selectedZac.Oid IsNot Nothing AndAlso _popupZones.Split(","c).Contains(selectedZoneName) Then
                            ' qui devo capire cosa sto aprendo: se sono in multiselect posso reupare il destination dal primo elemento selezionato 
                            If _plant.IsMaster Then
                                For Each zac In _plant.get_all_zacs
                                    If zac.ContactInput1.exPack.destination = selectedZac.Oid AndAlso zac.ContactInput1.exPack.payload.seq(0).info.ToString.Localize = currentInput Then
                                        allowedZones.Add(selectedZoneName)
                                        controlZones.Add(String.Format("'{0}' (used by input 1 of zone {1})".Localize, selectedZoneName, zac.name))
                                        Exit For
                                    ElseIf zac.ContactInput2.exPack.destination = selectedZac.Oid AndAlso zac.ContactInput2.exPack.payload.seq(0).info.ToString.Localize = currentInput Then
                                        allowedZones.Add(selectedZoneName)
                                        controlZones.Add(String.Format("'{0}' (used by input 2 of zone {1})".Localize, selectedZoneName, zac.name))
                                        Exit For
                                    End If
                                Next
                            Else
                                For Each zac In _plant.get_all_zacs
                                    If zac.ContactInput1.exPack.destination = selectedZac.Oid AndAlso zac.ContactInput1.exPack.payload.seq(0).info.ToString.Localize = currentInput Then
                                        allowedZones.Add(selectedZoneName)
                                        controlZones.Add(String.Format("'{0}' (used by input 1 of zone {1})".Localize, selectedZoneName, zac.name))
                                        Exit For
                                    ElseIf zac.ContactInput2.exPack.destination = selectedZac.Oid AndAlso zac.ContactInput2.exPack.payload.seq(0).info.ToString.Localize = currentInput Then
                                        allowedZones.Add(selectedZoneName)
                                        controlZones.Add(String.Format("'{0}' (used by input 2 of zone {1})".Localize, selectedZoneName, zac.name))
                                        Exit For
                                    End If
                                Next

                                Dim masterPlant As plant.tPLANT
                                masterPlant = ProjMan.get_plant(1)

                                ' The master plant is scanned only when it has a name.
                                If masterPlant.GetName IsNot Nothing Then
                                    For Each zac In masterPlant.get_all_zacs
                                        If zac.ContactInput1.exPack.destination = selectedZac.Oid AndAlso zac.ContactInput1.exPack.payload.seq(0).info.ToString.Localize = currentInput Then
                                            allowedZones.Add(selectedZoneName)
                                            controlZones.Add(String.Format("'{0}' (used by input 1 of zone {1} in master plant)".Localize, selectedZoneName, zac.name))
                                            Exit For
                                        ElseIf zac.ContactInput2.exPack.destination = selectedZac.Oid AndAlso zac.ContactInput2.exPack.payload.seq(0).info.ToString.Localize = currentInput Then
                                            allowedZones.Add(selectedZoneName)
                                            controlZones.Add(String.Format("'{0}' (used by input 2 of zone {1} in master plant)".Localize, selectedZoneName, zac.name))
                                            Exit For
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    End If
                End If
            Next

            ' allowedZones holds the zones that must stay selected; all of them are re-selected in
            ' one pass and reported in a single message.
            If allowedZones.Count > 0 Then
                ' _isUpdatingSelection è una variabile bool: se true devo valutare se l'utente sta modificando un componete, e quindi devo rispedire le operazioni di selezione, oppure se false posso agire sulla selezione con tutta tranquillita senza rischiar di generare stack
                _isUpdatingSelection = True

                Dim selectedRows As New List(Of Integer)

                For i As Integer = 0 To (_popupGridView.RowCount - 1)
                    Dim rowView As DataRowView = TryCast(_popupGridView.GetRow(i), DataRowView)
                    If rowView IsNot Nothing Then
                        If allowedZones.Contains(rowView("ZoneName").ToString()) Then
                            ' SelectRow fires SelectionChanged again; the flag set above makes
                            ' that nested call return straight away.
                            _popupGridView.SelectRow(i)
                        End If
                    End If
                Next

                _isUpdatingSelection = False

                ' Example: if zones A and B were cleared together and both are targets of matching
                ' inputs, the message lists two lines, one per zone, each naming the zone that
                ' uses it.
                FlyoutMessageHelper.Show("Action not allowed".Localize, "You cannot unselect the following zones:".Localize & Environment.NewLine & String.Join(Environment.NewLine, controlZones), FlyoutMessageHelper.FlyoutMessageType.Danger)
            End If
        Else
            ' quando seleziono una riga, se siamo in multiselect, non posso reperire lo zacOid, quindi posso solo controllare la riga dove l'utente ha fatto click per capire in che modalità sta operando

            Dim clickedRowIndex As Integer = e.ControllerRow

            Dim selectedRowView As DataRowView = TryCast(_popupGridView.GetRow(clickedRowIndex), DataRowView)

            If selectedRowView IsNot Nothing Then

                Dim selectedZoneName As String

                Dim focusedRow As DataRowView = TryCast(GridViewFileList.GetFocusedRow(), DataRowView)

                selectedZoneName = selectedRowView("ZoneName")?.ToString()

                Dim FileName As String = focusedRow("FileName")?.ToString()

                Dim currentInput As String = GridViewFileList.FocusedColumn.Caption.Localize

                ' Checking a row is always accepted and only logged; the checks below run only for
                ' an unchecked row.
                If _popupGridView.IsRowSelected(clickedRowIndex) Then
                    Console.WriteLine("CHECKED row: " & clickedRowIndex)
                Else
                    Dim selectedZac = _plant.get_all_zacs.Where(Function(x) x.name = selectedZoneName).FirstOrDefault

                    If _plant.IsMaster Then
                        For Each zac In _plant.get_all_zacs
                            ' Unlike the multi-row branch, a null destination is skipped before
                            ' the Oid comparison. The first match re-selects the row and leaves
                            ' the sub, so only one blocking zone is reported.
                            If zac.ContactInput1.exPack.destination IsNot Nothing AndAlso zac.ContactInput1.exPack.destination = selectedZac.Oid AndAlso zac.ContactInput1.exPack.payload.seq(0).info.ToString.Localize = currentInput Then
                                _isUpdatingSelection = True
                                _popupGridView.SelectRow(clickedRowIndex)
                                _isUpdatingSelection = False

                                FlyoutMessageHelper.Show("Action not allowed".Localize, "You cannot unselect the following zone:".Localize & Environment.NewLine & "'" & selectedZoneName & "' (" & "used by input 1 of zone".Localize & " " & zac.name & ")", FlyoutMessageHelper.FlyoutMessageType.Danger)
                                Exit Sub
                            ElseIf zac.ContactInput2.exPack.destination IsNot Nothing AndAlso zac.ContactInput2.exPack.destination = selectedZac.Oid AndAlso zac.ContactInput2.exPack.payload.seq(0).info.ToString.Localize = currentInput Then
                                _isUpdatingSelection = True
                                _popupGridView.SelectRow(clickedRowIndex)
                                _isUpdatingSelection = False

                                FlyoutMessageHelper.Show("Action not allowed".Localize, "You cannot unselect the following zone:".Localize & Environment.NewLine & "'" & selectedZoneName & "' (" & "used by input 2 of zone".Localize & " " & zac.name & ")", FlyoutMessageHelper.FlyoutMessageType.Danger)
                                Exit Sub
                            End If
                        Next
                    Else
                        For Each zac In _plant.get_all_zacs
                            If zac.ContactInput1.exPack.destination IsNot Nothing AndAlso zac.ContactInput1.exPack.destination = selectedZac.Oid AndAlso zac.ContactInput1.exPack.payload.seq(0).info.ToString.Localize = currentInput Then
                                _isUpdatingSelection = True
                                _popupGridView.SelectRow(clickedRowIndex)
                                _isUpdatingSelection = False

                                FlyoutMessageHelper.Show("Action not allowed".Localize, "You cannot unselect the following zone:".Localize & Environment.NewLine & "'" & selectedZoneName & "' (" & "used by input 1 of zone".Localize & " " & zac.name & ")", FlyoutMessageHelper.FlyoutMessageType.Danger)
                                Exit Sub
                            ElseIf zac.ContactInput2.exPack.destination IsNot Nothing AndAlso zac.ContactInput2.exPack.destination = selectedZac.Oid AndAlso zac.ContactInput2.exPack.payload.seq(0).info.ToString.Localize = currentInput Then
                                _isUpdatingSelection = True
                                _popupGridView.SelectRow(clickedRowIndex)
                                _isUpdatingSelection = False

                                FlyoutMessageHelper.Show("Action not allowed".Localize, "You cannot unselect the following zone:".Localize & Environment.NewLine & "'" & selectedZoneName & "' (" & "used by input 2 of zone".Localize & " " & zac.name & ")", FlyoutMessageHelper.FlyoutMessageType.Danger)
                                Exit Sub
                            End If
                        Next

                        ' Here the master plant is scanned without checking its name first, and
                        ' its matches use the same message text as the plant's own zones.
                        Dim masterPlant As plant.tPLANT
                        masterPlant = ProjMan.get_plant(1)

                        For Each zac In masterPlant.get_all_zacs
                            If zac.ContactInput1.exPack.destination IsNot Nothing AndAlso zac.ContactInput1.exPack.destination = selectedZac.Oid AndAlso zac.ContactInput1.exPack.payload.seq(0).info.ToString.Localize = currentInput Then
                                _isUpdatingSelection = True
                                _popupGridView.SelectRow(clickedRowIndex)
                                _isUpdatingSelection = False

                                FlyoutMessageHelper.Show("Action not allowed".Localize, "You cannot unselect the following zone:".Localize & Environment.NewLine & "'" & selectedZoneName & "' (" & "used by input 1 of zone".Localize & " " & zac.name & ")", FlyoutMessageHelper.FlyoutMessageType.Danger)
                                Exit Sub
                            ElseIf zac.ContactInput2.exPack.destination IsNot Nothing AndAlso zac.ContactInput2.exPack.destination = selectedZac.Oid AndAlso zac.ContactInput2.exPack.payload.seq(0).info.ToString.Localize = currentInput Then
                                _isUpdatingSelection = True
                                _popupGridView.SelectRow(clickedRowIndex)
                                _isUpdatingSelection = False

                                FlyoutMessageHelper.Show("Action not allowed".Localize, "You cannot unselect the following zone:".Localize & Environment.NewLine & "'" & selectedZoneName & "' (" & "used by input 2 of zone".Localize & " " & zac.name & ")", FlyoutMessageHelper.FlyoutMessageType.Danger)
                                Exit Sub
                            End If
                        Next
                    End If

                    ' Reached only when no zone in either plant blocked the unselection.
                    Console.WriteLine("UNCHECKED row: " & clickedRowIndex)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the sample-rate picker with four entries whose values are in Hz. It reads
    ''' _zoneFrequency, which setRepo stores, so calling it after setRepo shows the repository's
    ''' frequency. The comparison with Nothing is a comparison with 0: a stored 8000 selects "8
    ''' kHz", while 0 selects 32000.
    ''' </summary>
    Public Sub setFrequencyComboBox()
        Dim dt As New DataTable()
        dt.Columns.Add("Text", GetType(String))
        dt.Columns.Add("Value", GetType(Integer))

        dt.Rows.Add("4 kHz", 4000)
        dt.Rows.Add("8 kHz", 8000)
        dt.Rows.Add("12 kHz", 12000)
        dt.Rows.Add("32 kHz", 32000)

        LookUpEditHz.Properties.DataSource = dt
        LookUpEditHz.Properties.DisplayMember = "Text"
        LookUpEditHz.Properties.ValueMember = "Value"

        If _zoneFrequency <> Nothing Then
            LookUpEditHz.EditValue = _zoneFrequency
        Else
            LookUpEditHz.EditValue = 32000
        End If
    End Sub
    ''' <summary>
    ''' For each zone in the value captured on opening that the new value no longer holds, clears
    ''' and disables message 1 (msg_0, column ZoneMex1) or message 2 (msg_1, column ZoneMex2) of
    ''' every zac whose enabled msgfile equals that zone string.
    ''' </summary>
    Private Sub popupCloseUp(sender As Object, e As DevExpress.XtraEditors.Controls.CloseUpEventArgs)
        Dim baseEdit As DevExpress.XtraEditors.PopupContainerEdit = CType(sender, PopupContainerEdit)

        ' The first close-up, or a popup opened on an empty cell, releases nothing.
        If _popupFirst AndAlso Not String.IsNullOrWhiteSpace(_popupZones) Then

            Dim oldZones() As String

            oldZones = _popupZones.Split(","c)

            For Each zone In oldZones
                ' The new value is split on commas and compared by whole name, so an old "Zone1"
                ' is not taken as present when the new value holds "Zone10".
                If Not baseEdit.EditValue.ToString.Split(","c).Contains(zone) Then
                    Dim currentColumn = GridViewFileList.FocusedColumn
                    ' The focused column's field name picks which of the zac's two message slots
                    ' is reset; any other column changes nothing.
                    If currentColumn.FieldName = "ZoneMex1" Then
                        For Each zac In _plant.get_all_zacs
                            If zac.Message1.enable And zac.Message1.msgfile = zone Then
                                zac.Message1.enable = False
                                zac.Message1.msgfile = ""
                                ProjMan.save_zac(_plant.Id, zac)
                            End If
                        Next
                    ElseIf currentColumn.FieldName = "ZoneMex2" Then
                        For Each zac In _plant.get_all_zacs
                            If zac.Message2.enable And zac.Message2.msgfile = zone Then
                                zac.Message2.enable = False
                                zac.Message2.msgfile = ""
                                ProjMan.save_zac(_plant.Id, zac)
                            End If
                        Next
                    End If
                End If
            Next
        End If

        ' After this the flag stays True, so every later close-up runs the release step.
        If Not _popupFirst Then
            _popupFirst = True
        End If

        _previousEditValue = ""
    End Sub

    ''' <summary>
    ''' Hides popup rows whose zone is in _listUsed, so within one column a zone can be picked in
    ''' only one row, and no row can hold the same zone in both columns.
    ''' </summary>
    Private Sub popupCustomRowFilter(sender As Object, e As RowFilterEventArgs)
        Dim view As GridView = CType(sender, GridView)
        Dim zoneName As String = view.GetListSourceRowCellValue(e.ListSourceRow, "ZoneName").ToString()

        If _listUsed.Contains(zoneName) Then
            e.Visible = False
            ' Handled tells the grid to use this decision; rows not in the list fall through to
            ' normal filtering.
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Runs before the popup opens and rebuilds _listUsed. Example: row A has Mex1 "Z1,Z2", row B
    ''' has Mex1 "Z3" and Mex2 "Z4"; opening B's Mex1 gives Z1, Z2 and Z4, so the popup still offers
    ''' Z3 and the remaining zones.
    ''' </summary>
    Private Sub ri_QueryPopUp(sender As Object, e As CancelEventArgs)
        Dim currentRowHandle As Integer
        Dim currentColumn As GridColumn

        currentRowHandle = GridViewFileList.FocusedRowHandle
        currentColumn = GridViewFileList.FocusedColumn

        Dim val = GridViewFileList.GetFocusedRowCellValue(currentColumn)

        Dim editor As PopupContainerEdit = CType(sender, PopupContainerEdit)
        ' Captured before editing so popupCloseUp can tell which zones were removed.
        _popupZones = editor.EditValue.ToString

        ' Cleared so names taken for a previously opened cell don't hide rows now.
        _listUsed.Clear()

        For rowHandle As Integer = 0 To GridViewFileList.RowCount - 1
            If rowHandle <> currentRowHandle Then
                Dim rowValue As Object = GridViewFileList.GetRowCellValue(rowHandle, currentColumn)
                ' Empty cells add nothing; values are split on bare commas without trimming, so
                ' they must be joined without spaces, as setRepo builds them.
                If Not String.IsNullOrEmpty(rowValue) Then
                    _listUsed.AddRange(rowValue.ToString().Split(","c))
                End If
            Else
                ' For the focused row itself, only the other message column counts as taken, so
                ' the cell's own zones stay visible and can be unselected.
                If currentColumn Is GridColumnMex1 Then
                    Dim val2 = GridViewFileList.GetRowCellValue(rowHandle, GridColumnMex2)
                    If Not String.IsNullOrEmpty(val2) Then
                        _listUsed.AddRange(val2.ToString().Split(","c))
                    End If
                ElseIf currentColumn Is GridColumnMex2 Then
                    Dim val1 = GridViewFileList.GetRowCellValue(rowHandle, GridColumnMex1)
                    If Not String.IsNullOrEmpty(val1) Then
                        _listUsed.AddRange(val1.ToString().Split(","c))
                    End If
                End If
            End If
        Next

        ' RefreshData re-runs popupCustomRowFilter against the new list.
        _popupGridView.RefreshData()
    End Sub

    Sub sync_repo()
        AudioRepoSyncronize.Execute(_meSluRepo.type, _tempSDPathQueue, _plant.AudioPath)
        AudioRepoSyncronize.Execute(_meZacRepo.type, _tempZACPathQueue, _plant.AudioPath)
    End Sub

    ''' <summary>
    ''' Rebuilds the popup's zone source and the file list from _plant.AudioRepo. Each entry's
    ''' ZonesMex1 and ZonesMex2 pairs are joined twice: values into the shown columns and keys into
    ''' the hidden ones. Example: ZonesMex1 {k1: "Hall", k2: "Lobby"} gives "Hall,Lobby" and
    ''' "k1,k2".
    ''' </summary>
    Sub setRepo()
        _zoneSourceTable = getLookUpData()
        _popupGridControl.DataSource = _zoneSourceTable

        ' Clear drops rows but keeps columns, so repeated calls don't duplicate entries.
        _dataSourceAudio.Clear()

        If _plant.AudioRepo IsNot Nothing Then
            For Each repo In _plant.AudioRepo
                Dim ZonesMex1 As String = ""
                Dim ZonesMex2 As String = ""
                Dim ZonesMex11 As String = ""
                Dim ZonesMex22 As String = ""

                For Each zona In repo.ZonesMex1
                    ZonesMex1 += zona.Value
                    ZonesMex1 += ","

                    ZonesMex11 += zona.Key
                    ZonesMex11 += ","

                Next

                For Each zona In repo.ZonesMex2
                    ZonesMex2 += zona.Value
                    ZonesMex2 += ","

                    ZonesMex22 += zona.Key
                    ZonesMex22 += ","
                Next

                ' Removes the trailing comma left by the loops; an entry with no zones keeps an
                ' empty string.
                ZonesMex1 = removeLastChar(ZonesMex1)
                ZonesMex2 = removeLastChar(ZonesMex2)
                ZonesMex11 = removeLastChar(ZonesMex11)
                ZonesMex22 = removeLastChar(ZonesMex22)

                ' Files whose name contains "(MZv2)" are not listed, yet their zones still count
                ' toward the frequency below.
                If Not repo.FileName.Contains("(MZv2)") Then
                    _dataSourceAudio.Rows.Add(repo.FileName, repo.Frequency, repo.Kb, ZonesMex1, ZonesMex2, repo.SavedSD, ZonesMex11, ZonesMex22, False)
                End If

                ' Later entries overwrite earlier ones, so the last entry with any zone sets the
                ' frequency.
                If Not String.IsNullOrEmpty(ZonesMex1) OrElse Not String.IsNullOrEmpty(ZonesMex2) Then
                    _zoneFrequency = repo.Frequency
                End If
            Next

            ' The file list is bound only when the plant has an audio repository.
            GridControlFileList.DataSource = _dataSourceAudio
        End If
    End Sub
    ''' <summary>
    ''' Flags the focused row as changed; nothing happens when the focused handle has no data row.
    ''' </summary>
    Private Sub MarkRowAsDirty()

        Dim currentRow As DataRow = GridViewFileList.GetDataRow(GridViewFileList.FocusedRowHandle)

        If currentRow IsNot Nothing Then
            currentRow("IsDirty") = True
        End If

    End Sub
    ''' <summary>
    ''' Drops the last character; the Length test compares with Nothing, which is 0 for an Integer,
    ''' so "a,b," becomes "a,b" and an empty string is returned unchanged.
    ''' </summary>
    Private Function removeLastChar(ByVal text As String) As String
        If text.Length <> Nothing Then
            text = text.Remove(text.Length - 1, 1)
        End If
        Return text
    End Function


End Class
