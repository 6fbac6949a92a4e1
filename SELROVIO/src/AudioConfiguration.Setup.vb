Imports System.Collections
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.IO
Imports System.Media
Imports System.Runtime.InteropServices
Imports DevExpress
Imports DevExpress.Utils.Extensions
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports Microsoft.VisualBasic.FileIO
Imports NAudio.Wave
Imports TORVEREX
Imports TORVEREX.Funzioni

Partial Public Class AudioConfiguration
    Inherits DevExpress.XtraEditors.XtraUserControl
    Implements TORVEREX.ILocalizable
    Implements IUnsavedChanges

#Region "VARIABLES AND PROPERTIES"
    ''' <summary>
    ''' Replaced by the SD repository passed to Setup; the new instance only covers calls made
    ''' before Setup runs.
    ''' </summary>
    Dim _meSluRepo As TORVEREX.SdCard.tREPO = New TORVEREX.SdCard.tREPO
    Dim _meZacRepo As TORVEREX.SdCard.tREPO = New TORVEREX.SdCard.tREPO
    Dim _meOtherRepo As TORVEREX.SdCard.tREPO
    Dim audioPlaying As Boolean
    ''' <summary>
    ''' Player shared by the whole control, so one player instance serves every row.
    ''' </summary>
    Dim PlaySound As SoundPlayer = New SoundPlayer
    Dim _tempSDPathQueue As New Queue(Of TORVEREX.Types.WaveRepoInfo)
    Dim _tempZACPathQueue As New Queue(Of TORVEREX.Types.WaveRepoInfo)
    ''' <summary>
    ''' Replaced by the plant passed to Setup. LoadDefaultAudios appends to this field's AudioRepo.
    ''' </summary>
    Dim _plant As TORVEREX.plant.tPLANT = New TORVEREX.plant.tPLANT
    ''' <summary>
    ''' The popup grid is built in code rather than by the designer, and initGrid places it inside a
    ''' popup container for the zone columns.
    ''' </summary>
    Dim _popupGridControl As New DevExpress.XtraGrid.GridControl()
    Dim _popupGridView As New DevExpress.XtraGrid.Views.Grid.GridView(_popupGridControl)
    Dim _listUsed As List(Of String) = New List(Of String)

    ''' <summary>
    ''' Starts True so that change events raised while the constructor and initControls fill the
    ''' controls are not counted as user edits.
    ''' </summary>
    Private isInitialize As Boolean = True
    Private fileDeleted As Boolean = False
    ''' <summary>
    ''' Read through HasUnsavedChanges; it is only ever set to True in the code shown, never
    ''' cleared.
    ''' </summary>
    Private _hasUnsavedChanges As Boolean = False
    Private currentRowIndex As Integer = -1
    Private audioPlayState As New Dictionary(Of Integer, Boolean)
    Private CheckedZoneChanged As Boolean = False
    Private _previouslySelectedRows As HashSet(Of Integer) = New HashSet(Of Integer)()
    Private _previousEditValue As String = ""
    Private _isUpdatingSelection As Boolean = False
    Private _zoneSelections As New Dictionary(Of (RowIndex As Integer, ColumnName As String), List(Of String))
    Dim affectedRows As New List(Of DataRow)()
    Dim _pendingDeletions As New List(Of String)
    Dim _pendingAdditions As New Dictionary(Of String, String)

#End Region

#Region "INITIAL METHODS"

    ''' <summary>
    ''' Same guard as the event handlers: the flag is set only once initialisation has finished.
    ''' </summary>
    Private Sub MarkUnsavedChanges()
        If Not isInitialize Then
            _hasUnsavedChanges = True
        End If
    End Sub

    Public Sub RevertState() Implements IUnsavedChanges.RevertState
    End Sub

    ''' <summary>
    ''' The cast to Control requires the sender to be a Control; it is wired to TextEdit1 and
    ''' ADD_FILE_BUT only.
    ''' </summary>
    Private Sub OnControlChanged(sender As Object, e As EventArgs)

        If Not isInitialize Then
            Console.WriteLine($"{CType(sender, Control).Name} a été modifié.")
            _hasUnsavedChanges = True

        End If
    End Sub

    ''' <summary>
    ''' Fires for any cell of the main file grid once initialisation is over, whatever column was
    ''' edited.
    ''' </summary>
    Private Sub OnGridCellChanged(sender As Object, e As CellValueChangedEventArgs)

        If Not isInitialize Then
            Console.WriteLine($"Cellule modifiée dans la colonne {e.Column.FieldName}, ligne {e.RowHandle}")
            _hasUnsavedChanges = True
        End If
    End Sub

    Private ReadOnly Property HasUnsavedChanges As Boolean Implements IUnsavedChanges.HasUnsavedChanges
        Get
            Return _hasUnsavedChanges
        End Get
    End Property


    ''' <summary>
    ''' Raised by the Translator's shared CultureChanged event subscribed in the constructor, so
    ''' captions follow a language switch at run time.
    ''' </summary>
    Private Sub OnCultureChanged()
        Localize()
    End Sub

    ''' <summary>
    ''' Handlers are attached after InitializeComponent, and isInitialize stays True until the end,
    ''' so nothing done here can mark the control as changed.
    ''' </summary>
    Public Sub New()
        isInitialize = True
        InitializeComponent()
        ' The table must exist before initGrid adds its columns.
        _dataSourceAudio = New DataTable()
        Localize()
        AddHandler TORVEREX.Translator.CultureChanged, AddressOf OnCultureChanged
        AddHandler Me.Disposed, Sub(s, e) RemoveHandler TORVEREX.Translator.CultureChanged, AddressOf OnCultureChanged
        AddHandler TextEdit1.EditValueChanged, AddressOf OnControlChanged
        AddHandler ADD_FILE_BUT.EditValueChanged, AddressOf OnControlChanged
        AddHandler GridViewFileList.CellValueChanged, AddressOf OnGridCellChanged
        isInitialize = False
    End Sub

    ''' <summary>
    ''' Chains to the parameterless constructor first, so controls and the table exist before Setup
    ''' loads the repositories.
    ''' </summary>
    Public Sub New(slurepoCFG As TORVEREX.SdCard.tREPO, zacRepo As TORVEREX.SdCard.tREPO, plant As TORVEREX.plant.tPLANT)
        Me.New()

        Setup(slurepoCFG, zacRepo, plant)

    End Sub

    ''' <summary>
    ''' Returns True only when both tables exist and are empty and lenTotal is 0. A repository whose
    ''' fileTABLE or FileTABLE2 is Nothing counts as not empty, so Setup still calls loadSave for
    ''' it.
    ''' </summary>
    Private Function IsEmptyRepo(repo As TORVEREX.SdCard.tREPO) As Boolean
        Return repo.fileTABLE IsNot Nothing AndAlso repo.fileTABLE.Count = 0 AndAlso
           repo.lenTotal = 0 AndAlso
           ((repo.FileTABLE2 IsNot Nothing AndAlso repo.FileTABLE2.Count = 0))
    End Function

    ''' <summary>
    ''' Runs only for software type 0 and only when neither repository has any mnemonic key. Every
    ''' .mp3 or .wav file in the DefaultAudios folder next to the executable becomes an audio entry
    ''' and a grid row; other extensions are ignored, and a missing folder does nothing.
    ''' </summary>
    Public Sub LoadDefaultAudios(ByRef plant As TORVEREX.plant.tPLANT)
        Dim software = AppConfiguration.LoadSoftwareType()
        If software = 0 Then
            If _meSluRepo.list_of_mnemokeys().Count = 0 AndAlso _meZacRepo.list_of_mnemokeys().Count = 0 Then
                Dim audioFolder = Path.Combine(Application.StartupPath, "DefaultAudios")

                ' Check if the folder exists
                If Directory.Exists(audioFolder) Then
                    ' Get all MP3 and WAV files from the folder
                    Dim files = Directory.GetFiles(audioFolder).
                        Where(Function(f) f.EndsWith(".mp3", StringComparison.OrdinalIgnoreCase) OrElse
                                          f.EndsWith(".wav", StringComparison.OrdinalIgnoreCase)).
                        ToArray()


                    ' Iterate over each file
                    For Each audioFile In files

                        ' Create and populate the audio structure
                        Dim audioFileInfo = New FileInfo(audioFile)
                        Dim newAudioStructure As TORVEREX.SdCard.AudioStructure = Nothing
                        newAudioStructure.FileName = audioFileInfo.Name
                        ' Uses floating division, then two decimals in the current culture. For
                        ' example, a file of 1536 bytes gives "1.50", or "1,50" under a
                        ' comma-decimal culture.
                        newAudioStructure.Kb = (audioFileInfo.Length / 1024).ToString("F2")
                        ' Every default file is recorded at 32000 whatever its actual sample rate,
                        ' and as already stored on the SD card.
                        newAudioStructure.Frequency = 32000
                        newAudioStructure.SavedSD = True
                        newAudioStructure.ZonesMex1 = New Dictionary(Of String, String)
                        newAudioStructure.ZonesMex2 = New Dictionary(Of String, String)


                        addNewSDFile(audioFile, newAudioStructure)
                        ' The same entry goes both to the SD handling and to the plant's audio
                        ' list; the grid row added below is a separate copy of its values.
                        _plant.AudioRepo.Add(newAudioStructure)

                        ' Add the new file to the DataTable
                        Dim newRow = _dataSourceAudio.NewRow()
                        ' Column names must match those created in initGrid; the DataRow indexer
                        ' throws ArgumentException for an unknown name.
                        newRow("FileName") = newAudioStructure.FileName
                        newRow("Frequency") = newAudioStructure.Frequency
                        newRow("Kb") = newAudioStructure.Kb
                        ' New default files start with no zone assignment for either message, so
                        ' the zone and Id columns are blank strings.
                        newRow("ZonesMex1") = ""
                        newRow("ZonesMex2") = ""
                        newRow("SavedSD") = True
                        newRow("IdMex1") = ""
                        newRow("IdMex2") = ""
                        newRow("IsDirty") = False
                        _dataSourceAudio.Rows.Add(newRow)
                    Next

                    ' Rebinding after the loop makes the grid show all the rows added in one pass.
                    GridControlFileList.DataSource = _dataSourceAudio
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The order matters: store the plant and repositories, run loadSave if either repository holds
    ''' anything, build the grid, then warn about empty storage and adjust the layout.
    ''' </summary>
    Public Sub Setup(slurepoCFG As TORVEREX.SdCard.tREPO, zacRepo As TORVEREX.SdCard.tREPO, plant As TORVEREX.plant.tPLANT)
        _plant = plant

        _meSluRepo = slurepoCFG
        _meZacRepo = zacRepo

        ' Takes the OrElse branch, so one non-empty repository is enough to call loadSave.
        If Not IsEmptyRepo(_meSluRepo) OrElse Not IsEmptyRepo(_meZacRepo) Then
            loadSave()

        End If

        initControls()


        ' Warns when either store has no keys. With an empty SD and a filled archive, the message
        ' is just "• No file on SD" plus a newline.
        If (_meSluRepo.list_of_mnemokeys().Count = 0 OrElse _meZacRepo.list_of_mnemokeys().Count = 0) Then

            Dim warnMex As String = String.Empty
            If _meSluRepo.list_of_mnemokeys().Count = 0 Then
                warnMex &= "• No file on SD".Localize() & Environment.NewLine
            End If
            If _meZacRepo.list_of_mnemokeys().Count = 0 Then
                warnMex &= "• No file in the Zone Message Archive".Localize()
            End If
            ' The same text goes to the log and to an alert tied to this plant's Id.
            LoggerHelper.LogWarning(warnMex)
            AlertHelper.ShowForRack(_plant.Id, "Warning", warnMex, True)

        End If

        ' ComeliTracking projects never show the frequency selector.
        If ProjMan.get_project_info.projectType = ProjectInfoModule.ProjectType.ComeliTracking Then
            LayoutControlItemHz.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        End If
    End Sub

    ''' <summary>
    ''' isInitialize is raised again because Setup calls this after the constructor has already
    ''' cleared it, and filling the grid and combo box would otherwise mark unsaved changes.
    ''' </summary>
    Public Sub initControls()
        isInitialize = True
        initGrid()
        setRepo()
        setFrequencyComboBox()
        isInitialize = False


    End Sub

    ''' <summary>
    ''' Adds columns to _dataSourceAudio and attaches handlers each time it runs. A second call
    ''' would throw DuplicateNameException on the first column, so it must run once per control.
    ''' </summary>
    Public Sub initGrid()

        ' Both zone columns share this one repository item, so these five handlers serve ZonesMex1
        ' and ZonesMex2 alike.
        AddHandler CType(RepositoryItemPopupContainerEdit1, RepositoryItemPopupContainerEdit).QueryResultValue, AddressOf ri_QueryResultValue
        AddHandler CType(RepositoryItemPopupContainerEdit1, RepositoryItemPopupContainerEdit).EditValueChanged, AddressOf ri_EditValueChanged
        AddHandler CType(RepositoryItemPopupContainerEdit1, RepositoryItemPopupContainerEdit).Popup, AddressOf ri_Popup
        AddHandler CType(RepositoryItemPopupContainerEdit1, RepositoryItemPopupContainerEdit).CloseUp, AddressOf popupCloseUp
        AddHandler CType(RepositoryItemPopupContainerEdit1, RepositoryItemPopupContainerEdit).QueryPopUp, AddressOf ri_QueryPopUp

        AddHandler _popupGridView.SelectionChanged, AddressOf PopupGridView_SelectionChanged

        ' Hiding the text box means a zone cell can only be changed through the popup, not by
        ' typing.
        RepositoryItemPopupContainerEdit1.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        CType(RepositoryItemPopupContainerEdit1, RepositoryItemPopupContainerEdit).FocusPopupControl = True

        GridColumnHz.Visible = False
        GridColumnKB.Visible = False

        ' Checkbox row selection lets several zones be ticked for one message, and each tick
        ' raises the SelectionChanged handler attached above.
        CType(_popupGridView, DevExpress.XtraGrid.Views.Base.ColumnView).OptionsSelection.MultiSelect = True
        _popupGridView.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect

        ' --- Set the view view for the control. ---
        _popupGridControl.MainView = _popupGridView
        _popupGridControl.Dock = DockStyle.Fill

        ' --- Manage columns and others settings. ---
        CType(_popupGridView, DevExpress.XtraGrid.Views.Base.ColumnView).OptionsFind.AllowFindPanel = False
        CType(_popupGridView, DevExpress.XtraGrid.Views.Base.ColumnView).OptionsFind.ShowSearchNavButtons = False
        _popupGridView.OptionsView.ShowGroupPanel = False

        ' The popup lists zones by ZoneName and Id; these field names must exist in whatever the
        ' popup grid is bound to.
        Dim gridColumnZoneName As New DevExpress.XtraGrid.Columns.GridColumn()
        gridColumnZoneName.FieldName = "ZoneName"
        gridColumnZoneName.Caption = "ZoneName"
        gridColumnZoneName.Visible = True
        CType(_popupGridView, DevExpress.XtraGrid.Views.Base.ColumnView).Columns.Add(gridColumnZoneName)

        ' Creazione e configurazione della GridColumn per "Id"
        Dim gridColumnId As New DevExpress.XtraGrid.Columns.GridColumn()
        gridColumnId.FieldName = "Id"
        gridColumnId.Caption = "Id"
        gridColumnId.Visible = True
        CType(_popupGridView, DevExpress.XtraGrid.Views.Base.ColumnView).Columns.Add(gridColumnId)

        ' The popup container is fixed at 500 by 300 pixels and holds the docked popup grid.
        Dim _popupContainer As New DevExpress.XtraEditors.PopupContainerControl()
        _popupContainer.Controls.Add(_popupGridControl)
        _popupContainer.Size = New System.Drawing.Size(500, 300)

        CType(RepositoryItemPopupContainerEdit1, RepositoryItemPopupContainerEdit).PopupControl = _popupContainer

        ' Lookup by field name throws if the designer columns lack ZonesMex1 or ZonesMex2.
        CType(GridViewFileList, DevExpress.XtraGrid.Views.Base.ColumnView).Columns("ZonesMex1").ColumnEdit = RepositoryItemPopupContainerEdit1
        CType(GridViewFileList, DevExpress.XtraGrid.Views.Base.ColumnView).Columns("ZonesMex2").ColumnEdit = RepositoryItemPopupContainerEdit1


        ' Schema of the rows built in LoadDefaultAudios. Zone lists and message Ids are kept as
        ' strings, SavedSD feeds the SD check box, and IsDirty marks rows edited since loading.
        _dataSourceAudio.Columns.Add("FileName", GetType(String))
        _dataSourceAudio.Columns.Add("Frequency", GetType(String))
        _dataSourceAudio.Columns.Add("Kb", GetType(String))
        _dataSourceAudio.Columns.Add("ZonesMex1", GetType(String))
        _dataSourceAudio.Columns.Add("ZonesMex2", GetType(String))
        _dataSourceAudio.Columns.Add("SavedSD", GetType(Boolean))
        _dataSourceAudio.Columns.Add("IdMex1", GetType(String))
        _dataSourceAudio.Columns.Add("IdMex2", GetType(String))
        _dataSourceAudio.Columns.Add("IsDirty", GetType(Boolean))

        ' A custom row filter on the popup view can hide zones row by row when the popup shows.
        AddHandler CType(_popupGridView, DevExpress.XtraGrid.Views.Base.ColumnView).CustomRowFilter, AddressOf popupCustomRowFilter

    End Sub
#End Region


End Class
