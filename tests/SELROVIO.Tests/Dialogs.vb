''' <summary>
''' Answers the modal dialogs that the program opens while a test step runs, as a user would.
''' </summary>
Public Module Dialogs
    ''' <summary>
    ''' Runs the step; each modal dialog is answered with the button whose result is
    ''' <paramref name="answer"/>, else its first button; a file or folder dialog is given
    ''' <paramref name="path"/> and its OK pressed (cancelled without one); <paramref name="fill"/>
    ''' types into a dialog's fields before its button is pressed. Returns what the dialogs said.
    ''' </summary>
    Public Function Run(stepToRun As Action, Optional answer As DialogResult = DialogResult.OK, Optional path As String = Nothing, Optional fill As Action(Of Form) = Nothing) As List(Of String)
        Dim seen As New List(Of String)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso x.Visible).ToList()
                    Dim common = TryCast(f.GetType().GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(f), CommonDialog)
                    If common IsNot Nothing Then
                        If path Is Nothing Then f.Close() Else Choose(common, path)
                        Continue For
                    End If
                    ' A message box draws its text itself: read it from the form.
                    Dim box = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                    seen.Add(String.Join(" | ", {f.Text, box?.GetValue(f)}.Concat(AllControls(f).Select(Function(c) c.Text)).Where(Function(t) t <> "")))
                    fill?.Invoke(f)
                    Dim buttons = AllControls(f).OfType(Of Button)().ToList()
                    Dim pick = If(buttons.FirstOrDefault(Function(b) b.DialogResult = answer), buttons.FirstOrDefault())
                    If pick IsNot Nothing Then pick.PerformClick() Else f.Close()
                Next
            End Sub
        timer.Start()
        Try
            stepToRun()
        Finally
            timer.Dispose()
        End Try
        Return seen
    End Function

    ''' <summary>Types the path into Mono's file dialog, or selects it in its folder dialog, and presses OK.</summary>
    Private Sub Choose(dialog As CommonDialog, path As String)
        Const all = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        If TypeOf dialog Is FolderBrowserDialog Then
            GetType(FolderBrowserDialog).GetField("selectedPath", all).SetValue(dialog, path)
            CType(GetType(FolderBrowserDialog).GetField("okButton", all).GetValue(dialog), Button).PerformClick()
        Else
            CType(GetType(FileDialog).GetField("fileNameComboBox", all).GetValue(dialog), ComboBox).Text = path
            CType(GetType(FileDialog).GetField("openSaveButton", all).GetValue(dialog), Button).PerformClick()
        End If
    End Sub

    Private Function AllControls(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function
End Module
