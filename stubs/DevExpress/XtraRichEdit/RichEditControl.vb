' Stand-in for DevExpress.XtraRichEdit (RichEditControl) of the DevExpress WinForms suite: shows a
' loaded document as read-only text and exports its HTML to PDF through HtmlRenderer.PdfSharp.
Imports System.Collections.ObjectModel
Imports System.IO
Imports System.Text.RegularExpressions
Imports PdfSharp.Fonts
Imports TheArtOfDev.HtmlRenderer.PdfSharp

Namespace DevExpress.XtraRichEdit

    Public Enum RichEditViewType
        Draft
        PrintLayout
        Simple
    End Enum

    Public Enum DocumentLayoutUnit
        Document
        Pixel
    End Enum

    Public Enum DocumentFormat
        Undefined
        PlainText
        Rtf
        Html
        OpenXml
        Mht
    End Enum

    Public Enum DocumentCapability
        [Default]
        Disabled
        Enabled
        Hidden
    End Enum

    Public Enum RichEditRulerVisibility
        Auto
        Visible
        Hidden
    End Enum

    Public Class RichEditControl
        Inherits Control

        Private ReadOnly _view As New RichTextBox With {.Dock = DockStyle.Fill, .ReadOnly = True, .BorderStyle = BorderStyle.None}

        Public Sub New()
            Document = New RichDocument(_view)
            Controls.Add(_view)
        End Sub

        Public Property ActiveViewType As RichEditViewType
        Public Property LayoutUnit As DocumentLayoutUnit
        Public Property [ReadOnly] As Boolean
        Public ReadOnly Property Document As RichDocument
        Public ReadOnly Property Options As New RichEditControlOptions

        Public Sub ExportToPdf(fileName As String, options As DevExpress.XtraPrinting.PdfExportOptions)
            Document.ExportToPdf(fileName)
        End Sub
    End Class

    ''' <summary>The document: its text as HTML, shown as plain text in the control's view.</summary>
    Public Class RichDocument
        Private ReadOnly _view As RichTextBox
        Private _html As String = ""

        Friend Sub New(view As RichTextBox)
            _view = view
        End Sub

        Public Property Unit As DevExpress.Office.DocumentUnit
        Public ReadOnly Property Sections As New SectionCollection From {New Section}

        Public Sub LoadDocument(stream As Stream, format As DocumentFormat)
            Dim text As String
            Using reader As New StreamReader(stream, System.Text.Encoding.UTF8, True, 4096, True)
                text = reader.ReadToEnd()
            End Using
            _html = If(format = DocumentFormat.Html, text, "<pre>" & Net.WebUtility.HtmlEncode(text) & "</pre>")
            _view.Text = If(format = DocumentFormat.Html, PlainText(text), text)
        End Sub

        Private Shared Function PlainText(html As String) As String
            Dim s = Regex.Replace(html, "<(script|style|head)[^>]*>.*?</\1>", "", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "\s+", " ")
            s = Regex.Replace(s, "<br[^>]*>|</(p|div|tr|h\d|li|table)>", vbLf, RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "</t[dh]>", vbTab, RegexOptions.IgnoreCase)
            s = Net.WebUtility.HtmlDecode(Regex.Replace(s, "<[^>]*>", ""))
            Return Regex.Replace(s, "\n[ \t]+", vbLf).Trim()
        End Function

        ''' <summary>Renders the HTML on pages of the first section's size, with one-inch margins.</summary>
        Friend Sub ExportToPdf(fileName As String)
            If Environment.OSVersion.Platform = PlatformID.Unix AndAlso GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New FontConfigResolver()
            Dim points = 72.0
            Select Case Unit
                Case DevExpress.Office.DocumentUnit.Document : points = 72.0 / 300
                Case DevExpress.Office.DocumentUnit.Millimeter : points = 72.0 / 25.4
                Case DevExpress.Office.DocumentUnit.Centimeter : points = 72.0 / 2.54
                Case DevExpress.Office.DocumentUnit.Point : points = 1.0
            End Select
            Dim config As New PdfGenerateConfig With {.ManualPageSize = New PdfSharp.Drawing.XSize(Sections(0).Page.Width * points, Sections(0).Page.Height * points)}
            config.SetMargins(72)
            Using pdf = PdfGenerator.GeneratePdf(_html, config)
                pdf.Save(fileName)
            End Using
        End Sub

        ''' <summary>PdfSharp reads fonts through Windows GDI; elsewhere fontconfig names the font file.</summary>
        Private Class FontConfigResolver
            Implements IFontResolver

            Public Function ResolveTypeface(familyName As String, isBold As Boolean, isItalic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
                Dim start As New ProcessStartInfo("fc-match", $"-f %{{file}} ""{familyName}:weight={If(isBold, "bold", "regular")}:slant={If(isItalic, "italic", "roman")}""") With {.UseShellExecute = False, .RedirectStandardOutput = True}
                Using process = System.Diagnostics.Process.Start(start)
                    Dim file = process.StandardOutput.ReadToEnd()
                    Return If(IO.File.Exists(file), New FontResolverInfo(file), Nothing)
                End Using
            End Function

            Public Function GetFont(faceName As String) As Byte() Implements IFontResolver.GetFont
                Return File.ReadAllBytes(faceName)
            End Function
        End Class
    End Class

    Public Class SectionCollection
        Inherits Collection(Of Section)
    End Class

    ''' <summary>Page size in the document's Unit; Letter by default.</summary>
    Public Class Section
        Public ReadOnly Property Page As New SectionPage
    End Class

    Public Class SectionPage
        Public Property Width As Single = 2550
        Public Property Height As Single = 3300
    End Class

    Public Class RichEditControlOptions
        Public ReadOnly Property Behavior As New RichEditBehaviorOptions
        Public ReadOnly Property HorizontalRuler As New RulerOptions
        Public ReadOnly Property VerticalRuler As New RulerOptions
        Public ReadOnly Property Printing As New RichEditPrintingOptions
    End Class

    Public Class RichEditBehaviorOptions
        Public Property Printing As DocumentCapability
        Public Property Save As DocumentCapability
        Public Property ShowPopupMenu As DocumentCapability
    End Class

    Public Class RulerOptions
        Public Property Visibility As RichEditRulerVisibility
    End Class

    Public Class RichEditPrintingOptions
        Public Property EnablePageBackgroundOnPrint As Boolean
        Public Property PrintPageBackground As Boolean
    End Class

End Namespace
