Imports System.ComponentModel
Imports System.Management
Imports DevExpress.XtraEditors.Controls
Imports TORVEREX
Imports TORVEREX.plant

''' <summary>
''' The panel's behaviour is fixed by the CommandSingleRack value given to Setup. Setup chooses
''' which rows are visible. SaveState then runs that same command using the rack and the SD card
''' picked in the two combos.
''' </summary>
Public Class CommandSelectRack
    Implements InterfaceSettingsControl, ILocalizable

    ''' <summary>
    ''' Stored by Setup so that SaveState's Select Case and its Finally block branch on the same
    ''' command.
    ''' </summary>
    Private _command As CommandSingleRack
    Public Event result(dr As DialogResult)
    ''' <summary>
    ''' Optional control handed to Setup and hosted inside customControl. SaveState casts it to
    ''' CompilerProgressControl for SdCard and DownloadPlant, and checks for EventsLog before
    ''' exporting.
    ''' </summary>
    Private _control As DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Created hidden in the constructor; it is only touched again in Setup's error path.
    ''' </summary>
    Private ProgressBarControl1 As DevExpress.XtraEditors.ProgressBarControl

    ''' <summary>
    ''' Set by the host. It is called with False before a DownloadPlant and with True afterwards;
    ''' ?.Invoke skips the call when it is Nothing.
    ''' </summary>
    Public Property LockAccordion As Action(Of Boolean)


    ''' <summary>
    ''' Raised with False when a DownloadPlant starts, and with True in SaveState's Finally after
    ''' every command, including failed ones.
    ''' </summary>
    Public Event EnableApply(enabled As Boolean)

    ''' <summary>
    ''' With the designer size of 875x311, the bar lands at ((875-300)\2, (311-30)\2) = (287, 140).
    ''' It is centred only for the size at construction.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Initialize the ProgressBarControl
        ProgressBarControl1 = New DevExpress.XtraEditors.ProgressBarControl() With {
            .Size = New Size(300, 30),
            .Location = New Point((Me.Width - 300) \ 2, (Me.Height - 30) \ 2),
            .Visible = False
        }

        Me.Controls.Add(ProgressBarControl1)

        ' Labels follow later culture changes through OnCultureChanged; the direct Localize call
        ' covers the current culture.
        AddHandler Translator.CultureChanged, AddressOf OnCultureChanged
        Localize() ' Initial localization

        ' Only plants whose LoggedIn is True are listed, and the list is filled only here, once
        ' per panel.
        Dim plant_list As List(Of tPLANT) = Funzioni.ProjMan.get_plant_list()
        If plant_list IsNot Nothing Then
            For Each plant As tPLANT In plant_list
                If plant.LoggedIn Then
                    CmbSelectedRack.Properties.Items.Add(plant.GetName)
                End If
            Next
        Else
            ' A Nothing plant list leaves the rack combo empty.
            Console.WriteLine("No plants available") ' Debug message
            ' Handle the case where plant_list is not populated
        End If

    End Sub

    ''' <summary>
    ''' Win32_VolumeChangeEvent EventType 2 is a device arrival and 3 is a removal. Any exception is
    ''' swallowed, so without a watcher the glyph button is the only way to refresh the card list.
    ''' </summary>
    Private Sub StartDriveWatcher()
        Try
            Dim query As New WqlEventQuery("SELECT * FROM Win32_VolumeChangeEvent WHERE EventType = 2 OR EventType = 3")
            watcher = New ManagementEventWatcher(query)
            AddHandler watcher.EventArrived, AddressOf OnDriveChanged
            watcher.Start()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Stops and unsubscribes before disposing. Setting the field to Nothing makes a second call do
    ''' nothing.
    ''' </summary>
    Private Sub StopDriveWatcher()
        If watcher IsNot Nothing Then
            watcher.Stop()
            RemoveHandler watcher.EventArrived, AddressOf OnDriveChanged
            watcher.Dispose()
            watcher = Nothing
        End If
    End Sub

    ''' <summary>
    ''' WMI events arrive off the UI thread, so the refresh is marshalled with a synchronous Invoke
    ''' before the combo is touched.
    ''' </summary>
    Private Sub OnDriveChanged(ByVal sender As Object, ByVal e As EventArrivedEventArgs)
        ' Refresh the ComboBox on the UI thread
        If CmbSdCard.InvokeRequired Then
            CmbSdCard.Invoke(New MethodInvoker(AddressOf RefreshSdCardComboBox))
        Else
            RefreshSdCardComboBox()
        End If
    End Sub

    ''' <summary>
    ''' The selection is read before Clear, which would drop it. For example, if E:\ was selected
    ''' and E:\ is still in the new list, it stays selected; if that card was removed, the editor is
    ''' emptied.
    ''' </summary>
    Private Sub RefreshSdCardComboBox()
        Dim currentItems As List(Of String) = SdCardHelper.Populate()
        Dim selectedDrive = CmbSdCard.SelectedItem
        ' Save the currently selected item
        CmbSdCard.Properties.Items.Clear()
        CmbSdCard.Properties.Items.AddRange(currentItems)

        ' Restore the selected item if it still exists
        If currentItems.Contains(CStr(selectedDrive)) Then
            CmbSdCard.SelectedItem = selectedDrive
        Else
            CmbSdCard.EditValue = Nothing
        End If
    End Sub

    Private Sub OnCultureChanged()
        Localize()
    End Sub
    ''' <summary>
    ''' The custom area is hidden first, and each case then reveals only the rows it needs. For
    ''' example, WriteRemoteSdCard shows just the rack, while EventsLog shows only the hosted
    ''' control docked to fill.
    ''' </summary>
    Public Sub Setup(command As CommandSingleRack, Optional control As DevExpress.XtraEditors.XtraUserControl = Nothing)
        Try
            _command = command
            layCustomControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            Select Case command

                Case CommandSingleRack.SdCard


                    Root.Text = TranslationExtensions.Localize("Store the plant into SD Card")
                    _control = control
                    customControl.Controls.Add(_control)
                    ' The card list is filled once here; after that it changes only through the
                    ' drive watcher or the glyph button.
                    Dim drives As List(Of String) = SdCardHelper.Populate()
                    CmbSdCard.Properties.Items.AddRange(drives)
                    layCustomControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                Case CommandSingleRack.DownloadPlant


                    _control = control
                    customControl.Controls.Add(_control)
                    laySelecetdSdCard.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                    layCustomControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                Case CommandSingleRack.WriteRemoteSdCard
                    Root.Text = TranslationExtensions.Localize("Plant Download")
                    laySelecetdSdCard.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                Case CommandSingleRack.EventsLog
                    Root.Text = TranslationExtensions.Localize("Events Log")
                    _control = control
                    customControl.Controls.Add(_control)
                    ' Here control must not be Nothing, because Dock is set on it directly.
                    _control.Dock = DockStyle.Fill
                    laySelecetdSdCard.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                    laySelectedRack.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                    layCustomControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                Case CommandSingleRack.LoadFromSdCard

                    Root.Text = TranslationExtensions.Localize("Load Project From Sd Card")
                    _control = control
                    customControl.Controls.Add(_control)
                    Dim drives As List(Of String) = SdCardHelper.Populate()
                    CmbSdCard.Properties.Items.AddRange(drives)
                    layCustomControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                    laySelecetdSdCard.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                    laySelectedRack.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            End Select
        Catch ex As Exception
            ProgressBarControl1.Visible = False
            FlyoutMessageHelper.Show("Error", "An error occurred while Setup: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.Error)
            Return
        End Try
    End Sub
    ''' <summary>
    ''' The order is: lock the accordion, log the start, show the overlay, run the command, log the
    ''' end. Finally always unlocks, closes the overlay and re-enables Apply, even after the Catch
    ''' returns.
    ''' </summary>
    Public Sub SaveState() Implements InterfaceSettingsControl.SaveState
        Try
            If _command = CommandSingleRack.DownloadPlant Then
                LockAccordion?.Invoke(False)
            End If
            ' Start and end are logged only while a project name is set.
            If Funzioni.ProjMan.get_project_info().projname IsNot Nothing Then
                LoggerHelper.Log.Information($"{_command} start")
            End If
            OverlayHelper.ShowProgressPanel(Me)
            Select Case _command
                Case CommandSingleRack.SdCard

                    ' res is tested for Nothing and then used as the condition. Nothing writes no
                    ' log line, True logs Success and False logs Error.
                    Dim res = SdCardHelper.Save(CmbSdCard.Text, Funzioni.ProjMan.myAudio.FindPlantByName(CmbSelectedRack.Text))
                    If res IsNot Nothing Then
                        CType(_control, CompilerProgressControl).
                            AddLog(If(res, LoggerHelper.Info.Success, LoggerHelper.Info.Error), CmbSelectedRack.Text & " " & TranslationExtensions.Localize("written in the SD Card") & " " & CmbSdCard.Text)
                    End If

                Case CommandSingleRack.DownloadPlant

                    RaiseEvent EnableApply(False)
                    ' The rack name goes into the shared project state before the progress
                    ' control's Setup runs; WriteRemoteSdCard does the same before its call.
                    Funzioni.ProjMan.impianto_da_programmare = CmbSelectedRack.Text
                    CType(_control, CompilerProgressControl).Setup(False)
                Case CommandSingleRack.WriteRemoteSdCard

                    Funzioni.ProjMan.impianto_da_programmare = CmbSelectedRack.Text
                    UsbHelper.WriteRemoteSD(Me)
                Case CommandSingleRack.EventsLog
                    ' Any other control type means the export is silently skipped.
                    If TypeOf (_control) Is EventsLog Then
                        CType(_control, EventsLog).ExportData()
                    End If
                Case CommandSingleRack.LoadFromSdCard
                    SdCardHelper.Load(CmbSdCard.Text)
            End Select
            If Funzioni.ProjMan.get_project_info().projname IsNot Nothing Then
                LoggerHelper.Log.Information($"{_command} end")
            End If
        Catch ex As Exception
            ' The error is both logged and shown; the Return still passes through Finally.
            LoggerHelper.LogError("An error occurred: " & ex.Message)
            FlyoutMessageHelper.Show("Error", "An error occurred while SaveState: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.Error)
            Return
        Finally
            If _command = CommandSingleRack.DownloadPlant Then
                LockAccordion?.Invoke(True)
            End If
            OverlayHelper.CloseProgressPanel()
            RaiseEvent EnableApply(True)
        End Try
    End Sub

    ''' <summary>
    ''' Only reports Cancel to the host; no state is restored.
    ''' </summary>
    Public Sub DiscardState() Implements InterfaceSettingsControl.DiscardState
        RaiseEvent result(DialogResult.Cancel)
    End Sub
    Private Sub SdCard_ContextButtonClick(sender As Object, e As DevExpress.Utils.ContextItemClickEventArgs) Handles CmbSdCard.Properties.ContextButtonClick
    End Sub
    ''' <summary>
    ''' Assigned by StartDriveWatcher and cleared by StopDriveWatcher.
    ''' </summary>
    Dim watcher As ManagementEventWatcher
    ''' <summary>
    ''' The Glyph button added in the designer ("Search Sd card") forces a refresh; the Combo button
    ''' opens the list as usual.
    ''' </summary>
    Private Sub CmbSdCard_Properties_ButtonClick(sender As Object, e As ButtonPressedEventArgs) Handles CmbSdCard.Properties.ButtonClick
        If e.Button.Kind = ButtonPredefines.Glyph Then
            RefreshSdCardComboBox()
        End If
    End Sub

    ''' <summary>
    ''' Root's caption is set only by Setup, so it is not re-translated here.
    ''' </summary>
    Public Sub Localize() Implements ILocalizable.Localize
        laySelectedRack.Text = TranslationExtensions.Localize("Selected Rack")
        laySelecetdSdCard.Text = TranslationExtensions.Localize("Selected Sd Card")
    End Sub

    ''' <summary>
    ''' The drive watcher starts on Load, so drive events are handled only once the panel has
    ''' loaded.
    ''' </summary>
    Private Sub CommandSelectRack_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.LayoutControl1.AllowCustomization = False
        StartDriveWatcher()

    End Sub

    ''' <summary>
    ''' StopDriveWatcher is reached when the panel is disposed, and again when the object is finalized.
    ''' </summary>
    Private Sub CommandSelectRack_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        RemoveHandler Translator.CultureChanged, AddressOf OnCultureChanged
        StopDriveWatcher()
    End Sub

    Protected Overrides Sub Finalize()
        StopDriveWatcher()
        MyBase.Finalize()
    End Sub


End Class
