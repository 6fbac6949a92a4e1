Imports TORVEREX

Public Class ReportControl
    Inherits DevExpress.XtraEditors.XtraUserControl
    Implements InterfaceSettingsControl

    ''' <summary>
    ''' Only two results are ever raised: OK after a successful PDF export and Cancel from
    ''' DiscardState.
    ''' </summary>
    Public Delegate Sub resultEventHandler(dr As DialogResult)
    Public Event result As resultEventHandler

    ''' <summary>
    ''' Holds the project name used for the default file name; it stays empty until AddFile runs.
    ''' </summary>
    Dim _name As String

    ''' <summary>
    ''' Call this before SaveState. The stream is parsed as HTML.
    ''' </summary>
    Public Sub AddFile(report As System.IO.MemoryStream, nameProject As String)
        Me.RichEditControl.Document.LoadDocument(report, DevExpress.XtraRichEdit.DocumentFormat.Html)
        Me.RichEditControl.ContextMenu = New ContextMenu
        _name = nameProject
    End Sub

    Public Sub SaveState() Implements InterfaceSettingsControl.SaveState
        Dim dlg As New SaveFileDialog
        dlg.Title = "Save Report with name".Localize()
        dlg.FileName = _name & ".pdf"
        ' If the user dismisses the dialog, nothing is exported and no result event is raised.
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then

            Dim optionsExport As DevExpress.XtraPrinting.PdfExportOptions = New DevExpress.XtraPrinting.PdfExportOptions()
            optionsExport.ConvertImagesToJpeg = False
            optionsExport.ImageQuality = DevExpress.XtraPrinting.PdfJpegImageQuality.Highest
            ' The unit must be set before the page sizes so that 8.5 and 11 are read as inches
            ' (letter size). Only the first section is resized.
            Me.RichEditControl.Document.Unit = DevExpress.Office.DocumentUnit.Inch
            Me.RichEditControl.Document.Sections(0).Page.Width = 8.5F
            Me.RichEditControl.Document.Sections(0).Page.Height = 11.0F
            Me.RichEditControl.ExportToPdf(dlg.FileName, optionsExport)
            RaiseEvent result(DialogResult.OK)
        End If


    End Sub

    Public Sub DiscardState() Implements InterfaceSettingsControl.DiscardState
        RaiseEvent result(DialogResult.Cancel)
    End Sub

    Private Sub ReportControl_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Stops users from rearranging the layout at run time.
        Me.ReportControlLayoutControl1ConvertedLayout.AllowCustomization = False
    End Sub
End Class
