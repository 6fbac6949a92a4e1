Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports System.ComponentModel
Imports System.IO
Imports System.Linq
Imports TORVEREX
Imports TORVEREX.zac
Imports TORVEREX.sd
Imports NAudio.Wave
Imports TORVEREX.Types
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class AudioConfiguration
    Inherits DevExpress.XtraEditors.XtraUserControl
    Implements TORVEREX.ILocalizable
    Implements IUnsavedChanges

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only the managed path releases the designer's components container. When Dispose runs
        ' with disposing False, the container is left alone, because its members may already have
        ' been finalized.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Base disposal runs on both paths and comes last, so the contained components are
        ' released before the control's own resources are torn down.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring these WithEvents lets any method of this partial class subscribe to their events
    ''' through a Handles clause, with no AddHandler call.
    ''' </summary>
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents GridControlFileList As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridViewFileList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumnFile As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumnPlay As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents BtnEditPlay As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents GridColumnDelete As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents BtnEditDelete As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents ADD_FILE_BUT As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents GridColumnHz As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumnKB As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents GridColumnSD As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemCheckEditSD As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents GridColumnMex1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumnMex2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents AudioStructureBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents RepositoryItemPopupContainerEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit
    Friend WithEvents GridColumnId1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumnId2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents TextEdit1 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents UPLOAD_ALL_FILES_BUTTON As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItemHz As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LookUpEditHz As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem

    ' File audio


    ' Temp Queue: list of selected wave file from user file selection

    ' Shared Data of current session
    ''' <summary>
    ''' A Long keeps a running total of sizes well past the Integer limit of about 2 GB.
    ''' </summary>
    Private totLEN As Long
    Public Const ZAC_WAVE_MAX_SIZE As Integer = 1000       ' bytes 
    ''' <summary>
    ''' Public constants are compiled into any referencing code as literal values. A referencing
    ''' assembly keeps the old number until it is rebuilt.
    ''' </summary>
    Public Const ZAC_MP3_MAX_SIZE As Integer = 1474560      ' bytes 
    ''' <summary>
    ''' The string begins with a space, so appending it to a message text leaves a gap before the
    ''' parenthesis.
    ''' </summary>
    Public Const ZAC_MZv2_FOOTER_MSG_STR As String = " (MZv2)"

    ' pop-up gridcontrol in GridColumnZones 
    Private _dataSourceAudio As DataTable
    Private _zoneSourceTable As DataTable
    Private _addFile As Boolean
    Private _zoneFrequency As Integer
    Private _popupZones As String
    Private _popupFirst As Boolean
    ' Player file audio (usato nuove features)
    Private audioOutput As WaveOutEvent
    ''' <summary>
    ''' Neither the output device nor the reader belongs to the components container. The Dispose
    ''' override above never releases them, so whatever code creates them must release them itself.
    ''' </summary>
    Private audioReader As AudioFileReader
    Private isManualStop As Boolean
    Private currentButton As DevExpress.XtraEditors.ButtonEdit

    ' Lista per manage all deleted files from repo
    Private mustReindex As Boolean

    ' Dictionary 
    Private _oldSluIds As Dictionary(Of String, String)
    Private _oldZacIds As Dictionary(Of String, String)
    Private _forcedIds As Dictionary(Of String, String)
    ''' <summary>
    ''' DoWork runs on a thread-pool thread, so it must not touch controls. ProgressChanged and
    ''' RunWorkerCompleted are raised back on the UI thread when RunWorkerAsync is called from it.
    ''' </summary>
    Private WithEvents audioWorker As BackgroundWorker
End Class
