Imports System.Threading
Imports System.Management
Imports System.Text
Imports System.IO.Ports
Imports System.Windows.Forms
Imports TORVEREX

''' <summary>
''' Starts with one synchronous WMI scan of USB Plug and Play entities, then watches for device
''' arrival and removal events and repeats the scan on each one, raising DeviceStatesChanged only
''' when the found state differs from the state held in _device.
''' </summary>
Public Class DeviceSearchHelper
    Private _bgwDriveDetector As System.ComponentModel.BackgroundWorker

    ''' <summary>
    ''' Holds the last reported state. Start must create it before any scan runs, because
    ''' isUsbDeviceConnected dereferences it without a null check.
    ''' </summary>
    Private WithEvents _device As ChangeDeviceStates
    Public Event DeviceStatesChanged As Action(Of ChangeDeviceStates)

    ''' <summary>
    ''' Enumerates every Win32_PnPEntity whose DeviceID begins with USB and writes each property
    ''' with a non-null value to the console. WMI errors are logged and swallowed, so the state
    ''' comparison at the end still runs after a failed query.
    ''' </summary>
    Private Sub isUsbDeviceConnected()
        Dim _isDeviceFound As Boolean = False

        Try

            LoggerHelper.LogActivity($"{DateTime.Now.ToLongTimeString()} USB DEVICE SEARCH START")
            Using searcher = New Management.ManagementObjectSearcher("Select * From Win32_PnPEntity WHERE DeviceID LIKE 'USB%'")

            Try
                Using collection = searcher.Get()
                For Each device As Management.ManagementBaseObject In collection
                    Using device
                    Dim entityCaption = System.Convert.ToString(device)
                    _isDeviceFound = True

                    Dim IDEnumerator As Management.PropertyDataCollection.PropertyDataEnumerator = device.Properties.GetEnumerator()

                    While IDEnumerator.MoveNext()
                        Dim envVar As Management.PropertyData = IDEnumerator.Current
                        If envVar.Value IsNot Nothing Then
                            Console.WriteLine($"{entityCaption} KEY {envVar.Name} VALUE {envVar.Value.ToString()}")
                        End If
                    End While
                    End Using
                Next
                End Using


            Catch ex As Exception
                LoggerHelper.LogError(ex?.Message)
            End Try
            End Using
        Catch ex As Exception
            LoggerHelper.LogError(ex?.Message)
        End Try

        LoggerHelper.LogActivity($"{DateTime.Now.ToLongTimeString()} USB DEVICE SEARCH END")

        LoggerHelper.LogActivity($" _isDeviceFound {_isDeviceFound}")

        ' IsChanged both compares and stores the new state, so repeated scans with the same result
        ' raise no event. For example, with False held and False found, nothing is raised.
        If _device.IsChanged(_isDeviceFound) Then
            RaiseEvent DeviceStatesChanged(_device)
        End If
    End Sub

    ''' <summary>
    ''' Blocks the caller for one second, scans once, then starts the watchers on a background
    ''' worker. Each call resets _device to False and starts another pair of watchers.
    ''' </summary>
    Public Sub Start()
        _device = New ChangeDeviceStates() With {
            .CurrentState = False
        }
        Thread.Sleep(1000)
        isUsbDeviceConnected()

        _bgwDriveDetector = New System.ComponentModel.BackgroundWorker()
        AddHandler _bgwDriveDetector.DoWork, AddressOf bgwDriveDetector_DoWork
        _bgwDriveDetector.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' EventArrived fires on a WMI worker thread, so DeviceStatesChanged can be raised off the UI
    ''' thread, and subscribers that touch controls must marshal back to it.
    ''' </summary>
    Private Sub onDeviceInserted(sender As Object, e As EventArrivedEventArgs)
        isUsbDeviceConnected()
    End Sub

    Private Sub onDeviceRemoved(sender As Object, e As EventArrivedEventArgs)
        isUsbDeviceConnected()
    End Sub

    Private Sub bgwDriveDetector_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        ' In Win32_DeviceChangeEvent, EventType 2 is arrival and 3 is removal. GROUP WITHIN 1
        ' merges events from a one-second window, so a burst of changes delivers a single
        ' notification.
        Dim watcherInsertion As New Management.WqlEventQuery("SELECT * FROM Win32_DeviceChangeEvent WHERE EventType = 2 GROUP WITHIN 1")
        Dim insertWatcher As New Management.ManagementEventWatcher(watcherInsertion)

        AddHandler insertWatcher.EventArrived, AddressOf onDeviceInserted

        insertWatcher.Start()

        Dim watcherRemoval As New Management.WqlEventQuery("SELECT * FROM Win32_DeviceChangeEvent WHERE EventType = 3 GROUP WITHIN 1")
        Dim removeWatcher As New Management.ManagementEventWatcher(watcherRemoval)
        AddHandler removeWatcher.EventArrived, AddressOf onDeviceRemoved

        ' DoWork returns as soon as both watchers are started, so the worker completes while the
        ' watchers go on delivering events.
        removeWatcher.Start()
    End Sub
End Class
