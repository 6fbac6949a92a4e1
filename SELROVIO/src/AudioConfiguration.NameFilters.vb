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

    Partial Friend NotInheritable Class SameFileName
        Inherits Object

        Public audio As AudioStructure

        ''' <summary>
        ''' True when the entry's FileName equals audio's FileName exactly, compared as full strings
        ''' including any directory part.
        ''' </summary>
        Friend Function IsSame(x As AudioStructure) As Boolean
            Return x.FileName = audio.FileName
        End Function
    End Class

    Friend NotInheritable Class NamesInGrid
        Inherits Object

        Public names As HashSet(Of String)
        Public removed As Boolean

        ''' <summary>
        ''' Copies both fields from other, so the new instance refers to the same HashSet as other;
        ''' with Nothing, names stays Nothing and removed False.
        ''' </summary>
        Public Sub New(other As NamesInGrid)
            If other IsNot Nothing Then
                names = other.names
                removed = other.removed
            End If
        End Sub

        ''' <summary>
        ''' Only the name after the last directory separator is looked up, so entries are kept only
        ''' if that bare name is in names.
        ''' </summary>
        Friend Function IsMissing(audio As AudioStructure) As Boolean
            Return Not names.Contains(Path.GetFileName(audio.FileName))
        End Function

        Friend Sub RemoveMissing(table As Hashtable)
            Dim toRemove As New List(Of String)()
            Dim name, baseName As String
            For Each key As Object In table.Keys
                name = key.ToString()
                baseName = name
                ' The suffix test ignores case; for example, key "Alarm (mzv2)" is looked up in names
                ' as "Alarm".
                If name.EndsWith(" (mzv2)", StringComparison.OrdinalIgnoreCase) Then
                    baseName = name.Substring(0, name.Length - " (mzv2)".Length)
                End If
                If Not names.Contains(baseName) Then
                    toRemove.Add(name)
                End If
            Next
            ' Removal happens after the loop because changing a Hashtable while enumerating its
            ' Keys throws.
            For Each item As String In toRemove
                table.Remove(item)
                ' removed is left untouched when nothing is removed.
                removed = True
            Next
        End Sub
    End Class
End Class
