Imports System.ComponentModel
Imports System.IO
Imports System.Resources
Imports System.Threading
Imports DevExpress.LookAndFeel
Imports DevExpress.Skins
Imports DevExpress.Utils
Imports DevExpress.Utils.Frames
Imports DevExpress.Utils.MVVM
Imports DevExpress.XtraBars.Docking2010.Customization
Imports DevExpress.XtraBars.FluentDesignSystem
Imports DevExpress.XtraBars.Navigation
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Base
Imports DevExpress.XtraEditors.ButtonsPanelControl
Imports DevExpress.XtraEditors.Repository
Imports NAudio.Wave
Imports SELROVIO.DEVICE_COMPONENT.keyboard
Imports SELROVIO.MATRIX
Imports SELROVIO.MODULE_COMPONENT
Imports SELROVIO.RACK_COMPONENT
Imports TORVEREX
Imports TORVEREX.module_parts
Imports TORVEREX.rack_part
Imports TORVEREX.Types

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MainPage
    Inherits FluentDesignForm
    Implements ILocalizable, ISettingsUpdater

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Const values are copied into each caller when it is compiled, so other assemblies that use
    ''' this constant keep the old value until they are rebuilt after a change.
    ''' </summary>
    Public Const MAXIMUM_ECU_COUNT As Integer = 13

    ''' <summary>
    ''' Like the constant above, its value is fixed when callers are compiled; changing it needs a
    ''' rebuild of every assembly that reads it.
    ''' </summary>
    Public Const Maximum_keyboard_count As Integer = 54

#Region "Variables"

    ''' <summary>
    ''' Holds the user control currently shown in the main area and is Nothing until the first one
    ''' is assigned, so any code that reads it has to handle that case.
    ''' </summary>
    Private _currentControl As XtraUserControl
    ''' <summary>
    ''' Reference fields in this region start as Nothing, so reading this one before it is set
    ''' returns Nothing rather than a FileInfo.
    ''' </summary>
    Private _tempInfoProj As FileInfo
    Private Info As TORVEREX.ProjectInfoModule.tINFO
    Private newFolder As String
    Private cartella_impianto As String
    ''' <summary>
    ''' A Boolean field defaults to False, so the form starts in the logged-out state until code
    ''' sets it.
    ''' </summary>
    Private _loggedIn As Boolean
    Private importedPlant As TORVEREX.plant.tPLANT

    Private flyoutDialog As FlyoutDialog

    Private _addFile As Boolean

#End Region
#Region "Events"
#End Region

#Region "Properties"

    ''' <summary>
    ''' Stays Nothing until a firmware version is assigned.
    ''' </summary>
    Private _firmwareVersion As String

#End Region

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base class release the form and its controls even if
        ' disposing the components container throws.
        Try
            ' disposing is False when Dispose is reached from the finalizer, where other managed
            ' objects may already be finalized, so the container is disposed only on an explicit
            ' Dispose call; components is Nothing when the designer added no components to it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
