''' <summary>
''' Answers the modal dialogs that the program opens while a test step runs, as a user would.
''' </summary>
Public Module Dialogs
    ''' <summary>
    ''' Runs the step; each modal dialog is answered with the button whose result is
    ''' <paramref name="answer"/>, else its first button. Returns what the dialogs said.
    ''' </summary>
    Public Function Run(stepToRun As Action, Optional answer As DialogResult = DialogResult.OK) As List(Of String)
        Dim seen As New List(Of String)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso x.Visible).ToList()
                    ' A message box draws its text itself: read it from the form.
                    Dim box = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                    seen.Add(String.Join(" | ", {f.Text, box?.GetValue(f)}.Concat(AllControls(f).Select(Function(c) c.Text)).Where(Function(t) t <> "")))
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

    Private Function AllControls(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function
End Module
