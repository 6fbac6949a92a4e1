Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports System.IO
Imports TORVEREX
Imports TORVEREX.SystemLog
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Columns

''' <summary>
''' Shows device log entries in a read-only grid, newest first. Entries arrive through the log
''' manager's LogEventResult event into addNewLog, which keeps them in logData, and
''' UpdateGridControl rebuilds the whole grid from that list. On load, the manager's read is wrapped
''' in BeginBatchLoad and EndBatchLoad, so entries only accumulate during the read and the grid is
''' rebuilt once at the end. ExportData writes the view's rows, as currently filtered and sorted, to
''' a CSV file the user chooses.
''' </summary>
Public Class EventsLog
    Private _logManager As LogEventsManager
    ''' <summary>
    ''' Holds every entry received, in arrival order. Nothing in this class removes entries, so each
    ''' rebuild redraws the whole history.
    ''' </summary>
    Private logData As New List(Of LogEntry)

    Private Structure LogEntry
        Public Property ID As String
        Public Property LogType As String
        Public Property Device As String
        Public Property DateTime As String
        Public Property LogPayload As String
    End Structure
    Private WithEvents LOG_GRID As New GridControl()
    Private WithEvents LOG_VIEW As New GridView(LOG_GRID)
    ''' <summary>
    ''' Set only between BeginBatchLoad and EndBatchLoad. While it is True, addNewLog stores entries
    ''' without rebuilding the grid.
    ''' </summary>
    Private _isBatchLoading As Boolean = False
    Public WithEvents UsbManager As TORVEREX.USB_IO = New TORVEREX.USB_IO

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        InitializeGridControl()
        _logManager = New LogEventsManager
        ' Every LogEventResult raised by the manager is handled by addNewLog.
        AddHandler _logManager.LogEventResult, AddressOf addNewLog
    End Sub

    Private Sub InitializeGridControl()
#Region "LOG_GRID"
        With LOG_GRID
            .Dock = DockStyle.Fill
            .LookAndFeel.SkinName = "Bravotro"

            .MainView = LOG_VIEW
            .ViewCollection.Add(LOG_VIEW)
        End With

        With LOG_VIEW
            .OptionsBehavior.Editable = False
            .OptionsSelection.MultiSelect = False
            .OptionsView.ShowIndicator = False
            .OptionsCustomization.AllowFilter = True
            .OptionsCustomization.AllowSort = True
            .OptionsCustomization.AllowGroup = False
            .OptionsView.ShowFilterPanelMode = ShowFilterPanelMode.Never
            .OptionsView.ShowGroupPanel = False

            .Appearance.FocusedRow.BackColor = Color.FromArgb(28, 31, 43)
            .Appearance.FocusedRow.ForeColor = Color.White
            .Appearance.HeaderPanel.Font = New Font(.Appearance.HeaderPanel.Font, FontStyle.Bold)
            .Appearance.SelectedRow.BackColor = Color.FromArgb(28, 31, 43)
            .Appearance.SelectedRow.ForeColor = Color.White

            ' Field names here must match the DataTable column names in UpdateGridControl, because
            ' the grid binds columns by name.
            .Columns.AddVisible("ID", "ID")
            Dim dateColumn = .Columns.AddVisible("DateTime", "Date/Time".Localize())
            ' The date format only takes effect because UpdateGridControl stores this column as
            ' DateTime, which also makes sorting chronological rather than textual.
            dateColumn.DisplayFormat.FormatType = FormatType.DateTime
            dateColumn.DisplayFormat.FormatString = "dd/MM/yyyy HH:mm:ss"

            .Columns.AddVisible("LogType", "Log Type".Localize())
            .Columns.AddVisible("Device", "Device".Localize())
            .Columns.AddVisible("LogPayload", "Log Payload".Localize())
        End With

        Me.Controls.Add(LOG_GRID)

        Dim contextMenu As New ContextMenuStrip()
        contextMenu.Items.Add("Export", Nothing, Sub() ExportData())
        LOG_GRID.ContextMenuStrip = contextMenu
#End Region
    End Sub
    Public Sub ExportData()
        Using saveFileDialog As New SaveFileDialog()
            saveFileDialog.Filter = "CSV Files (*.csv)|*.csv|All Files (*.*)|*.*"
            saveFileDialog.Title = "Save as CSV File"
            saveFileDialog.FileName = "LogData.csv"
            If saveFileDialog.ShowDialog() = DialogResult.OK Then
                Try
                    Using sw As New StreamWriter(saveFileDialog.FileName)
                        Dim headers As New List(Of String)
                        For Each col As GridColumn In LOG_VIEW.Columns
                            headers.Add(col.Caption)
                        Next
                        sw.WriteLine(String.Join(",", headers))

                        ' Row handles 0 to DataRowCount - 1 follow the view's current filter and
                        ' sort, so the file matches what is on screen.
                        For rowIndex As Integer = 0 To LOG_VIEW.DataRowCount - 1
                            Dim fields As New List(Of String)
                            For Each col As GridColumn In LOG_VIEW.Columns
                                ' Commas become semicolons so a value never adds a column. A
                                ' missing date writes as an empty string, and dates use
                                ' DateTime.ToString, not the grid's display format.
                                fields.Add(LOG_VIEW.GetRowCellValue(rowIndex, col).ToString.Replace(",", ";"))
                            Next
                            sw.WriteLine(String.Join(",", fields))
                        Next
                    End Using
                    AlertHelper.Show("success", "Data exported successfully!".Localize(), True, False)
                Catch ex As Exception
                    FlyoutMessageHelper.Show("Export Error", "Error exporting data: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.Info)
                End Try
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Maps one description array into logData: element 0 is the type, 1 the device, 2 the date
    ''' text and 3 the payload. The page number becomes the stored ID.
    ''' </summary>
    Public Sub addNewLog(page As Integer, index As Integer, _log As tLog)
#Region "LOG"
        Dim logSrc As String() = _log.get_log_description()

        If logSrc.Length >= 5 Then
            Dim newLogEntry As New LogEntry
            newLogEntry.ID = page
            newLogEntry.DateTime = logSrc(2)
            newLogEntry.LogType = logSrc(0)
            newLogEntry.Device = logSrc(1)
            newLogEntry.LogPayload = logSrc(3)


            logData.Add(newLogEntry)

            ' During a batch the grid is rebuilt once in EndBatchLoad instead of after every
            ' entry.
            If Not _isBatchLoading Then
                UpdateGridControl()
            End If
        Else
            AlertHelper.Show("Error", "Received logSrc array with insufficient length:".Localize() & $" {logSrc.Length}", True, False)
        End If
#End Region
    End Sub

    Public Sub BeginBatchLoad()
#Region "BeginBatchLoad"
        _isBatchLoading = True
        ' Suspends grid repainting until EndBatchLoad calls EndUpdate, so the two calls must stay
        ' paired.
        LOG_GRID.BeginUpdate()
#End Region
    End Sub

    Public Sub EndBatchLoad()
#Region "EndBatchLoad"
        _isBatchLoading = False
        LOG_GRID.EndUpdate()
        UpdateGridControl()
#End Region
    End Sub

    Private Sub UpdateGridControl()
#Region "UpdateGridControl"
        LOG_VIEW.ClearSelection()

        Dim dataTable As New DataTable()

        dataTable.Columns.Add("ID", GetType(String))
        dataTable.Columns.Add("DateTime", GetType(DateTime))
        dataTable.Columns.Add("LogType", GetType(String))
        dataTable.Columns.Add("Device", GetType(String))
        dataTable.Columns.Add("LogPayload", GetType(String))

        ' Dates that fail to parse sort as DateTime.MinValue, so they fall to the bottom.
        Dim orderedLogs = logData.OrderByDescending(Function(entry) ParseLogDate(entry.DateTime)).ToList()

        ' The shown ID is the row's position in this order, not the stored entry ID. With three
        ' entries, the newest gets 0 and the oldest gets 2.
        For i As Integer = 0 To orderedLogs.Count - 1
            Dim entry = orderedLogs(i)
            Dim dateTimeValue As DateTime

            If DateTime.TryParse(entry.DateTime, dateTimeValue) Then
                dataTable.Rows.Add(CStr(i), dateTimeValue, entry.LogType, entry.Device, entry.LogPayload)
            Else
                ' Unparseable dates leave the cell empty instead of dropping the row.
                dataTable.Rows.Add(CStr(i), DBNull.Value, entry.LogType, entry.Device, entry.LogPayload)
            End If
        Next

        ' A new table replaces the previous one on every call, so the grid always shows the full
        ' contents of logData.
        LOG_GRID.DataSource = dataTable
        LOG_VIEW.RefreshData()

        Console.WriteLine($"{logData.Count} log entries displayed.")
#End Region
    End Sub

    ''' <summary>
    ''' Gives the sort key for UpdateGridControl, parsing with the current culture.
    ''' </summary>
    Private Function ParseLogDate(dateStr As String) As DateTime
        Dim parsedDate As DateTime
        If DateTime.TryParse(dateStr, parsedDate) Then
            Return parsedDate
        Else
            Return DateTime.MinValue
        End If
    End Function

    Private Sub EventsLog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Entries read here only accumulate, and EndBatchLoad then draws them all in one pass.
        BeginBatchLoad()
        _logManager.ReaLogEvents()
        EndBatchLoad()
    End Sub
End Class
