Imports System.Runtime.Serialization.Formatters.Binary
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTreeList.Nodes.Operations
Imports Microsoft.ApplicationInsights
Imports System.Windows.Forms
Imports SELROVIO.Ribbon
Imports DevExpress.XtraEditors

''' <summary>
''' Interfaccia base di Sicurloop
''' </summary>
Public Interface InterfaceSettingsControl

    ''' <summary>
    ''' Memorizza lo stato di avanzamento del wizard
    ''' </summary>
    Sub SaveState()

    ''' <summary>
    ''' Ripristina lo stato di avanzamento del wizard
    ''' </summary>
    Sub DiscardState()
End Interface
