Imports TORVEREX.Types

Module AudioRepoSyncronize
    Private meQueue As Queue(Of WaveRepoInfo)
    Private meRepoType As TORVEREX.header.RepoType
    ''' <summary>
    ''' Empties the queue, replacing each target file named fullName + id + extension with a copy of
    ''' the entry's source path; fullName is used as a plain prefix, so a folder path must already
    ''' end with a separator.
    ''' </summary>
    Public Sub Execute(repoType As TORVEREX.header.RepoType, ByRef queue As Queue(Of WaveRepoInfo), fullName As String)
        Dim ext As String = ""
        ' Only keypad and module repositories get an extension; any other type returns at once and
        ' leaves the queue untouched.
        Select Case repoType
            Case TORVEREX.header.RepoType.kbd_repo
                ext = ".slu"
            Case TORVEREX.header.RepoType.mml_repo
                ext = ".zac"
            Case Else
                Exit Sub
        End Select

        ' The first failed delete or copy ends the loop and is passed on to the caller; the failed
        ' entry is dropped (the next Save queues every row again) and the remaining entries stay in
        ' the queue.
        Try
            While queue.Count > 0
                Dim itm As WaveRepoInfo = queue.Dequeue
                IO.File.Delete(fullName + itm.id + ext)
                IO.File.Copy((itm.path), (fullName + itm.id + ext))
            End While
        Catch ex As Exception
            Throw

        End Try
    End Sub
End Module
