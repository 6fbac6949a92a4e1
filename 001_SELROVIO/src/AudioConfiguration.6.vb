Imports System.IO
Imports TORVEREX
Imports TORVEREX.sd
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports System.Runtime.InteropServices
Imports System.Collections.Generic

Partial Public Class AudioConfiguration
    Inherits XtraUserControl
    Implements ILocalizable, IUnsavedChanges

    Partial Friend NotInheritable Class aw
        Inherits Object

        Public lg As AudioStructure

        ''' <summary>
        ''' True when the entry's FileName equals lg's FileName exactly, compared as full strings
        ''' including any directory part.
        ''' </summary>
        Friend Function lh(x As AudioStructure) As Boolean
            Return x.FileName = lg.FileName
        End Function
    End Class

    Friend NotInheritable Class ax
        Inherits Object

        Public li As HashSet(Of String)
        Public lj As Boolean

        ''' <summary>
        ''' Copies both fields from arg0, so the new instance refers to the same HashSet as arg0;
        ''' with Nothing, li stays Nothing and lj False.
        ''' </summary>
        Public Sub New(arg0 As ax)
            If arg0 IsNot Nothing Then
                li = arg0.li
                lj = arg0.lj
            End If
        End Sub

        ''' <summary>
        ''' Only the name after the last directory separator is looked up, so entries are kept only
        ''' if that bare name is in li.
        ''' </summary>
        Friend Function lk(audio As AudioStructure) As Boolean
            Return Not li.Contains(Path.GetFileName(audio.FileName))
        End Function

        Friend Sub ll(table As Hashtable)
            Dim toRemove As New List(Of String)()
            Dim name, baseName As String
            For Each key As Object In table.Keys
                name = key.ToString()
                baseName = name
                ' The suffix test ignores case; for example, key "Alarm (mzv2)" is looked up in li
                ' as "Alarm".
                If name.EndsWith(" (mzv2)", StringComparison.OrdinalIgnoreCase) Then
                    baseName = name.Substring(0, name.Length - " (mzv2)".Length)
                End If
                If Not li.Contains(baseName) Then
                    toRemove.Add(name)
                End If
            Next
            ' Removal happens after the loop because changing a Hashtable while enumerating its
            ' Keys throws.
            For Each item As String In toRemove
                table.Remove(item)
                ' lj is left untouched when nothing is removed.
                lj = True
            Next
        End Sub
    End Class
End Class
