' Stand-in for the Windows shell's COM object "Shell.Application" (Shell32), absent under Mono:
' CreateObject finds this class by its ProgId. It serves a file's length, read by Debian's ffprobe.
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Shell32

    <ProgId("Shell.Application")>
    Public Class Shell
        ''' <summary>The folder at the given path, or Nothing if there is none.</summary>
        Public Function [NameSpace](vDir As Object) As Folder
            Dim dir As String = CStr(vDir)
            Return If(Directory.Exists(dir), New Folder(dir), Nothing)
        End Function
    End Class

    Public Class Folder
        Private ReadOnly _dir As String

        Friend Sub New(dir As String)
            _dir = dir
        End Sub

        ''' <summary>The item for a file of this folder, or Nothing if there is none.</summary>
        Public Function ParseName(bName As String) As FolderItem
            Dim file As String = Path.Combine(_dir, bName)
            Return If(IO.File.Exists(file), New FolderItem(file), Nothing)
        End Function

        ''' <summary>
        ''' Column 27 is the media length as "hh:mm:ss" (whole seconds, cut down), as the shell
        ''' shows it; "" for other columns and for files that ffprobe cannot read.
        ''' </summary>
        Public Function GetDetailsOf(vItem As Object, iColumn As Integer) As String
            Dim item = TryCast(vItem, FolderItem)
            If item Is Nothing OrElse iColumn <> 27 Then Return ""
            Dim seconds As Double
            Using ffprobe = Process.Start(New ProcessStartInfo("ffprobe", $"-v error -show_entries format=duration -of csv=p=0 ""{item.Path}""") With {
                .UseShellExecute = False, .RedirectStandardOutput = True, .CreateNoWindow = True})
                Dim text As String = ffprobe.StandardOutput.ReadToEnd()
                ffprobe.WaitForExit()
                If Not Double.TryParse(text.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, seconds) Then Return ""
            End Using
            Return TimeSpan.FromSeconds(Math.Floor(seconds)).ToString("hh\:mm\:ss")
        End Function
    End Class

    Public Class FolderItem
        Public ReadOnly Property Path As String

        Friend Sub New(file As String)
            Path = file
        End Sub
    End Class

End Namespace
