Imports System.IO
Imports DevExpress.XtraEditors
Imports TORVEREX
Imports TORVEREX.header
Imports TORVEREX.plant
Imports TORVEREX.zac

''' <summary>
''' Lets the user pick a logged-in rack, one of its MZv2 zones that has an enabled message, and a
''' ready removable drive, then copies that zone's compiled .zac message files to the drive root as
''' 000.ZAC and 001.ZAC. Load fills the drive and rack lists, builds zacList from every logged-in
''' plant and starts a WMI watcher whose events rebuild the drive list on the UI thread. Choosing a
''' rack filters zacList into the zone list. DriverList is rebuilt together with the volume items,
''' so SaveState can map the chosen text back to a DriveInfo. SaveState expects a rack, a zone and a
''' volume to be selected.
''' </summary>
Public Class MZV2Command
    Inherits DevExpress.XtraEditors.XtraUserControl
    Implements InterfaceSettingsControl
    Implements ILocalizable

    Event result(ByVal dr As System.Windows.Forms.DialogResult)
    Public Event StateChanged As EventHandler

    ''' <summary>
    ''' Subscribing to Translator.CultureChanged re-applies the captions whenever the culture
    ''' changes, and the immediate Localize call makes the first display match the current culture.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        AddHandler Translator.CultureChanged, AddressOf OnCultureChanged
        Localize()
    End Sub
    Private Sub OnCultureChanged()
        Localize()
    End Sub
    Private Sub MZV2Command_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        RemoveHandler Translator.CultureChanged, AddressOf OnCultureChanged
        StopVolumeWatcher()
    End Sub

    ''' <summary>
    ''' Created in StartVolumeWatcher during Load and released by StopVolumeWatcher.
    ''' </summary>
    Private volumeWatcher As Management.ManagementEventWatcher
    ''' <summary>
    ''' Holds the drives listed in the volume combo. It is rebuilt on every refresh together with
    ''' the combo items, so SaveState can find the DriveInfo that matches the displayed text.
    ''' </summary>
    Private DriverList As List(Of System.IO.DriveInfo)
    ''' <summary>
    ''' Appended to message file names to select the MZv2 repository entry. convMSGID adds it only
    ''' when the name does not already end with it, so it is never doubled.
    ''' </summary>
    Public Const ZAC_MZv2_FOOTER_MSG_STR As String = " (MZv2)"
    ''' <summary>
    ''' Zones from every logged-in plant, collected once at load. A rack change only filters this
    ''' list and never reloads it.
    ''' </summary>
    Dim zacList As List(Of tZAC)
    Private Sub StartVolumeWatcher()
        ' If the watcher cannot be created or started, the exception is swallowed and the drive
        ' list stays as filled at load.
        Try
            ' In Win32_VolumeChangeEvent, EventType 2 is device arrival and 3 is device removal,
            ' so configuration and docking events are ignored.
            Dim query As New Management.WqlEventQuery("SELECT * FROM Win32_VolumeChangeEvent WHERE EventType = 2 OR EventType = 3")
            volumeWatcher = New Management.ManagementEventWatcher(query)
            AddHandler volumeWatcher.EventArrived, AddressOf OnVolumeChanged
            volumeWatcher.Start()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Stops delivery before detaching the handler and disposing. The field is then set to Nothing,
    ''' so a second call does nothing.
    ''' </summary>
    Private Sub StopVolumeWatcher()
        If volumeWatcher IsNot Nothing Then
            volumeWatcher.Stop()
            RemoveHandler volumeWatcher.EventArrived, AddressOf OnVolumeChanged
            volumeWatcher.Dispose()
            volumeWatcher = Nothing
        End If
    End Sub

    ''' <summary>
    ''' WMI raises EventArrived on a worker thread, so the refresh is marshalled to the combo's UI
    ''' thread. Invoke blocks the watcher thread until the refresh finishes.
    ''' </summary>
    Private Sub OnVolumeChanged(sender As Object, e As Management.EventArrivedEventArgs)
        If ComboBox_Volume.InvokeRequired Then
            ComboBox_Volume.Invoke(New MethodInvoker(AddressOf RefreshVolumeComboBox))
        Else
            RefreshVolumeComboBox()
        End If
    End Sub

    Private Sub RefreshVolumeComboBox()
        ' Remembers the selection by its display text. TryCast yields Nothing when nothing is
        ' selected.
        Dim selectedItem As String = TryCast(ComboBox_Volume.SelectedItem, String)

        DriverList = New List(Of DriveInfo)
        Dim outList As New List(Of String)
        Dim plantName As String
        For Each curDrive In My.Computer.FileSystem.Drives
            ' Drives that are not ready, such as a card reader with no media, are skipped. Reading
            ' VolumeLabel on them would throw.
            If (curDrive.DriveType = DriveType.Removable AndAlso curDrive.IsReady) Then
                ' Display text is root plus label. For example, drive E: labelled USBKEY shows as
                ' "E:\ USBKEY", and an unlabelled drive shows as "E:\ " with a trailing space.
                plantName = curDrive.Name & " " & curDrive.VolumeLabel
                outList.Add(plantName)
                DriverList.Add(curDrive)
            End If
        Next

        ComboBox_Volume.Properties.Items.Clear()
        ComboBox_Volume.Properties.Items.AddRange(outList)

        ' The old selection is restored only if the same text is still listed. If the drive was
        ' removed or relabelled, the selection is cleared, so SaveState cannot target a vanished
        ' drive.
        If selectedItem IsNot Nothing AndAlso outList.Contains(selectedItem) Then
            ComboBox_Volume.SelectedItem = selectedItem
        Else
            ComboBox_Volume.EditValue = Nothing
        End If
    End Sub

    Private Sub createMzv2repo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            DriverList = New List(Of DriveInfo)
            Dim outList As New List(Of String)
            Dim plantName As String

            DriverList.Clear()
            Dim outString As New List(Of String)
            For Each curDrive In My.Computer.FileSystem.Drives
                If (curDrive.DriveType = DriveType.Removable AndAlso curDrive.IsReady) Then
                    plantName = curDrive.Name & " " & curDrive.VolumeLabel
                    outList.Add(plantName)
                    DriverList.Add(curDrive)
                End If
            Next
            ComboBox_Volume.Properties.Items.Clear()
            ComboBox_Volume.Properties.Items.AddRange(outList)

            ' Maps each plant name to a dictionary whose keys are zone oids. The dictionary values
            ' are not read here.
            Dim H_List As Hashtable = Funzioni.ProjMan.UpdatedZones
            zacList = New List(Of tZAC)
            Dim rackList As New List(Of String)
            For Each curPair As DictionaryEntry In H_List
                If Funzioni.ProjMan.get_plant_from_name(curPair.Key).LoggedIn Then
                    outString.Add(curPair.Key)
                    ' Recomputed from all logged-in names on each pass, so after the loop it holds
                    ' every logged-in plant whose firmware is not "<1.2.X", ordered by plant Id.
                    ' Zones of excluded plants still enter zacList, but no rack offers them.
                    rackList = outString.Where(Function(p) Funzioni.ProjMan.get_plant_from_name(p).GetInfo().FirmwareVersion <> "<1.2.X").OrderBy(Function(p) Funzioni.ProjMan.get_plant_from_name(p).Id).ToList()
                    Dim _zones As Dictionary(Of String, String) = curPair.Value
                    For Each z In _zones
                        Dim myzac As tZAC = Funzioni.ProjMan.GetZacByOid(z.Key)
                        ' Oids that resolve to a zone with no Oid are left out of zacList.
                        If myzac.Oid IsNot Nothing Then
                            zacList.Add(myzac)
                        End If
                    Next
                End If
            Next
            ComboBox_Rack.Properties.Items.Clear()
            ComboBox_Rack.Properties.Items.AddRange(rackList)
            ' Starts only after both lists are filled. If anything earlier throws, the error
            ' flyout is shown and no watcher runs.
            StartVolumeWatcher()
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error during load ", ex.Message, FlyoutMessageHelper.FlyoutMessageType.Danger)
        End Try
    End Sub

    Private Sub ComboBox_Rack_EditValueChanged(sender As Object, e As EventArgs) Handles ComboBox_Rack.EditValueChanged
        Try
            ComboBox_Zone.Properties.Items.Clear()
            ' Clears the zone selection so a zone from the previously chosen rack cannot stay
            ' selected.
            ComboBox_Zone.SelectedIndex = -1
            Dim selectedPlantStr As String = ComboBox_Rack.EditValue.ToString
            Dim selectedPlant As tPLANT = Funzioni.ProjMan.get_plant_from_name(selectedPlantStr)
            ' Pads each colon-separated part to five digits so the order is numeric. For example,
            ' "1:9" becomes "00001:00009" and sorts before "1:10", which becomes "00001:00010".
            ' Plain string order would put "1:10" first.
            Dim sortedZacList As List(Of tZAC) = zacList.OrderBy(Function(z)
                                                                     Return String.Join(":", z.Oid.Split(":"c).Select(Function(part) part.PadLeft(5, "0"c)))
                                                                 End Function).ToList()
            ComboBox_Zone.Properties.Items.Clear()
            For Each myzac In sortedZacList
                ' The first oid part is the plant Id, so only zones of the chosen rack pass.
                If myzac.Oid.Split(":")(0) = selectedPlant.Id Then
                    If myzac.settings.IsMzv2 OrElse myzac.tipo_zac = "V2" Then
                        If myzac.Message1.enable OrElse myzac.Message2.enable Then
                            ' Items are shown as "oid - name". SaveState recovers the oid by
                            ' splitting this text at "-".
                            ComboBox_Zone.Properties.Items.Add(myzac.Oid & " - " & myzac.name)
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error filtering zones ", ex.Message, FlyoutMessageHelper.FlyoutMessageType.Danger)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the message's repository id as bytes from BitConverter.GetBytes, which SaveState
    ''' reads back with BitConverter.ToUInt16 in the same byte order. A disabled message yields 0.
    ''' Both SECURTALK types look up the AUDIO repository, SOUND_MSG looks up SOUND, and any other
    ''' type leaves the id at 0.
    ''' </summary>
    Function convMSGID(m As Types.MessageSettings, aTYP As AudioType, _plant As tPLANT) As Byte()
        Dim returnData() As Byte
        Dim audioid As UShort
        Try
            If m.enable Then
                If aTYP = AudioType.SECURTALK_MSG Or aTYP = AudioType.SECURTALK_MSG_START Then
                    If m.msgfile.EndsWith(ZAC_MZv2_FOOTER_MSG_STR) = False Then
                        audioid = Funzioni.ProjMan.get_repo_entry(RepoType.AUDIO, m.msgfile & ZAC_MZv2_FOOTER_MSG_STR, _plant)
                    Else
                        audioid = Funzioni.ProjMan.get_repo_entry(RepoType.AUDIO, m.msgfile, _plant)
                    End If
                ElseIf aTYP = AudioType.SOUND_MSG Then
                    If m.msgfile.EndsWith(ZAC_MZv2_FOOTER_MSG_STR) = False Then
                        audioid = Funzioni.ProjMan.get_repo_entry(RepoType.SOUND, m.msgfile & ZAC_MZv2_FOOTER_MSG_STR, _plant)
                    Else
                        audioid = Funzioni.ProjMan.get_repo_entry(RepoType.SOUND, m.msgfile, _plant)
                    End If
                End If
            Else
                audioid = 0
            End If
            returnData = BitConverter.GetBytes(audioid)
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error during convMSGID ", ex.Message, FlyoutMessageHelper.FlyoutMessageType.Danger)
        End Try
        Return returnData
    End Function

    ''' <summary>
    ''' Only raises result with Cancel. The selections are left as they are.
    ''' </summary>
    Public Sub DiscardState() Implements InterfaceSettingsControl.DiscardState
        RaiseEvent result(DialogResult.Cancel)
    End Sub

    Public Sub SaveState() Implements InterfaceSettingsControl.SaveState
        ' FIRST DISABLE UI
        Me.Enabled = False
        Try

        Dim discoName As String = ComboBox_Volume.SelectedItem
        ' Compares trimmed text, so the displayed "E:\ " of an unlabelled drive matches the
        ' rebuilt "E:\".
        Dim d As System.IO.DriveInfo = DriverList.FirstOrDefault(Function(x As System.IO.DriveInfo) (x.Name.Trim & " " & x.VolumeLabel.Trim).Trim = discoName.Trim)

        ' The zone oid is the text before the first "-" of the selected zone item, with spaces
        ' trimmed.
        Dim zadaifermare As tZAC = Funzioni.ProjMan.GetZacByOid(ComboBox_Zone.SelectedItem.split("-")(0).trim)
        Dim filename0 As String = String.Empty
        Dim filename1 As String = String.Empty
        Dim filepath0 As String = String.Empty
        Dim filepath1 As String = String.Empty
        Dim totalSize As Long = 0

        If zadaifermare.Message1.enable Then
            ' msg_0 is looked up as SECURTALK_MSG_START and msg_1 as SECURTALK_MSG. The file name
            ' is the id padded to at least three digits. For example, id 7 gives "007.zac" and id
            ' 1234 gives "1234.zac".
            filename0 = System.BitConverter.ToUInt16(convMSGID(zadaifermare.Message1, AudioType.SECURTALK_MSG_START, Funzioni.ProjMan.get_plant(zadaifermare.Oid.Split(":")(0))), 0).ToString("D3") & ".zac"
            filepath0 = Path.Combine(Funzioni.ProjMan.get_plant(zadaifermare.Oid.Split(":")(0)).AudioPath, filename0)
            ' Both sources are checked before any copy starts, so a missing file aborts before
            ' anything is written. The UI is also re-enabled here before leaving.
            If Not File.Exists(filepath0) Then
                AlertHelper.Show("Error", "Message not found! Please, compile the project before use this utility.".Localize, True)
                Me.Enabled = True
                Exit Sub
            End If
            totalSize += New FileInfo(filepath0).Length
        End If
        If zadaifermare.Message2.enable Then
            filename1 = System.BitConverter.ToUInt16(convMSGID(zadaifermare.Message2, AudioType.SECURTALK_MSG, Funzioni.ProjMan.get_plant(zadaifermare.Oid.Split(":")(0))), 0).ToString("D3") & ".zac"
            filepath1 = Path.Combine(Funzioni.ProjMan.get_plant(zadaifermare.Oid.Split(":")(0)).AudioPath, filename1)
            If Not File.Exists(filepath1) Then
                AlertHelper.Show("Error", "Message not found! Please, compile the project before use this utility.".Localize, True)
                Me.Enabled = True
                Exit Sub
            End If
            totalSize += New FileInfo(filepath1).Length
        End If

        ' Target names are fixed: msg_0 goes to 000.ZAC and msg_1 goes to 001.ZAC at the drive
        ' root, whatever the source names. File.Create overwrites existing files.
        Dim destinationPath0 As String = Path.Combine(d.RootDirectory.FullName, "000.ZAC")
        Dim destinationPath1 As String = Path.Combine(d.RootDirectory.FullName, "001.ZAC")


        ProgressBar_Copy.Properties.Minimum = 0
        ' The maximum is the combined size of the enabled files, so the bar reaches its end only
        ' after both copies finish.
        ProgressBar_Copy.Properties.Maximum = totalSize
        ProgressBar_Copy.Position = 0

        ' Copies in 4 KB chunks and advances the bar by each chunk's byte count. DoEvents lets the
        ' bar repaint while the loop holds the UI thread, and because the control was disabled
        ' first, user input to it is not acted on meanwhile.
        Dim CopyFile As System.Action(Of String, String) = Sub(sourcePath As String, destPath As String)
                                                               Using sourceStream As FileStream = File.OpenRead(sourcePath)
                                                                   Using destinationStream As FileStream = File.Create(destPath)
                                                                       Dim buffer(4096 - 1) As Byte
                                                                       Dim bytesRead As Integer
                                                                       Do
                                                                           bytesRead = sourceStream.Read(buffer, 0, buffer.Length)
                                                                           If bytesRead > 0 Then
                                                                               destinationStream.Write(buffer, 0, bytesRead)

                                                                               ProgressBar_Copy.Position += bytesRead
                                                                               Application.DoEvents()
                                                                           End If
                                                                       Loop While bytesRead > 0
                                                                   End Using
                                                               End Using
                                                           End Sub
            ' msg_0 is copied first. If that copy throws, msg_1 is not copied and the error flyout
            ' is shown.
            If zadaifermare.Message1.enable Then
                CopyFile.Invoke(filepath0, destinationPath0)
            End If
            If zadaifermare.Message2.enable Then
                CopyFile.Invoke(filepath1, destinationPath1)
            End If
            AlertHelper.Show("Success", "Successfully exported archive".Localize, True)
            ' The bar is reset only after a successful copy. After a failure it keeps the partial
            ' position.
            ProgressBar_Copy.Position = 0
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error saving ", ex.Message, FlyoutMessageHelper.FlyoutMessageType.Danger)
        Finally
            ' FINALLY ENABLE UI
            Me.Enabled = True
        End Try
    End Sub

    Private Sub ComboBox_Volume_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_Volume.SelectedIndexChanged
        ' Raised on every volume or zone selection change, so the hosting settings container is
        ' notified.
        RaiseEvent StateChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub ListBox_From_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_Zone.SelectedIndexChanged
        RaiseEvent StateChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub Button_Refresh_Click(sender As Object, e As EventArgs)
        Try
            Dim selectedVolume As String = Nothing
            If ComboBox_Volume.SelectedItem IsNot Nothing Then
                Dim discoName As String = ComboBox_Volume.SelectedItem.ToString()
                Dim selectedDrive As System.IO.DriveInfo = DriverList.FirstOrDefault(Function(x) (x.Name.Trim & " " & x.VolumeLabel.Trim).Trim = discoName.Trim)
                If selectedDrive IsNot Nothing Then
                    selectedVolume = selectedDrive.Name
                End If
            End If
            DriverList = New List(Of DriveInfo)
            Dim outList As New List(Of String)
            Dim plantName As String
            For Each curDrive In My.Computer.FileSystem.Drives
                If (curDrive.DriveType = DriveType.Removable AndAlso curDrive.IsReady) Then
                    plantName = curDrive.Name & " " & curDrive.VolumeLabel
                    outList.Add(plantName)
                    DriverList.Add(curDrive)
                End If
            Next
            ComboBox_Volume.Properties.Items.Clear()
            ComboBox_Volume.Properties.Items.AddRange(outList)

            If selectedVolume IsNot Nothing Then
                For Each item As String In ComboBox_Volume.Properties.Items
                    If item.StartsWith(selectedVolume, StringComparison.InvariantCultureIgnoreCase) Then
                        ComboBox_Volume.SelectedItem = item
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            FlyoutMessageHelper.Show("Error refreshing the drives", "An error occurred while refreshing the drives: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.Danger)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the three item captions and the Root group's CustomizationFormText. The group's Text
    ''' keeps its designer value.
    ''' </summary>
    Public Sub Localize() Implements ILocalizable.Localize
        laySelecetedVolume.Text = "Selected Volume".Localize
        laySelectRack.Text = "Selected Rack".Localize
        laySelectedZone.Text = "Selected Zone".Localize
        Root.CustomizationFormText = "Create MZV2 command".Localize
    End Sub

    Protected Overrides Sub Finalize()
        StopVolumeWatcher()
        MyBase.Finalize()
    End Sub
End Class
