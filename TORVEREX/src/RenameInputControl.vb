Imports System.IO
''' <summary>
''' Designed to be hosted in a form. Set FileExtension and ExistingFileNames before the user presses
''' OK, then read NewName once the form returns DialogResult.OK.
''' </summary>
Public Class RenameInputControl
    Public Property OriginalName As String
    Public Property ExistingFileNames As List(Of String)
    ''' <summary>
    ''' Appended to the base name exactly as given, so it must carry its own dot, as in "report"
    ''' &amp; ".txt".
    ''' </summary>
    Public Property FileExtension As String

    Public ReadOnly Property NewName As String
        Get
            ' Any extension the user types is dropped and replaced, so "notes.md" with
            ' FileExtension ".txt" yields "notes.txt".
            Return Path.GetFileNameWithoutExtension(txtNewName.Text.Trim()) & Me.FileExtension
        End Get
    End Property


    Public Sub New(ByVal originalName As String)
        Me.InitializeComponent()
        Me.OriginalName = originalName
    End Sub

    Private Sub RenameInputControl_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Pre-fill the text box with the original file name (without extension)
        Me.txtNewName.Text = Path.GetFileNameWithoutExtension(Me.OriginalName)
        Me.txtNewName.SelectAll() ' Select the text for easy editing
    End Sub


    ''' <summary>
    ''' Checks run in order (empty, unchanged, duplicate), and the first failure sets ErrorText on
    ''' the text box and stops.
    ''' </summary>
    Public Function ValidateInput() As Boolean
        Dim newNameNoExt As String = Path.GetFileNameWithoutExtension(Me.txtNewName.Text.Trim())
        If String.IsNullOrWhiteSpace(newNameNoExt) Then
            Me.txtNewName.ErrorText = "Name cannot be empty"
            Return False
        End If

        Dim finalNewName As String = newNameNoExt & Me.FileExtension

        ' Check if the name has actually changed
        If finalNewName.Equals(Me.OriginalName, StringComparison.OrdinalIgnoreCase) Then
            Me.txtNewName.ErrorText = "You must choose a different name"
            Return False
        End If

        ' Check for duplicates against the existing list
        If Me.ExistingFileNames IsNot Nothing AndAlso Me.ExistingFileNames.Any(Function(x) x.Equals(finalNewName, StringComparison.OrdinalIgnoreCase)) Then
            Me.txtNewName.ErrorText = String.Format("A file named '{0}' already exists. You must choose a different name", finalNewName)
            Return False
        End If

        Me.txtNewName.ErrorText = "" ' Clear any previous error messages
        Return True
    End Function

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' The form stays open on failure so the error text remains visible.
        If Me.ValidateInput() Then
            ' Signal to the caller that the action should proceed
            Me.FindForm().DialogResult = DialogResult.OK
            Me.FindForm().Close()
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Does nothing when the control is not inside a form.
        Dim hostForm As Form = Me.ParentForm
        If hostForm IsNot Nothing Then
            hostForm.DialogResult = DialogResult.Cancel
            hostForm.Close()
        End If
    End Sub
End Class
