Imports System.Runtime.InteropServices

Module GDIHelper
    <DllImport("user32.dll")>
    Private Function GetGuiResources(hProcess As IntPtr, uiFlags As Integer) As Integer
    End Function

    Private Const GR_GDIOBJECTS As Integer = 0

    ''' <summary>
    ''' Returns the number of GDI objects the process currently holds, as reported by user32
    ''' GetGuiResources; flag 0 selects GDI objects rather than USER objects.
    ''' </summary>
    Public Function GetGdiObjectsCount(proc As Process) As Integer
        Return GetGuiResources(proc.Handle, GR_GDIOBJECTS)
    End Function
End Module
