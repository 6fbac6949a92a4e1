''' <summary>
''' Save As prompt that FlyoutMessageHelper.ShowSaveAsDialog hosts in a flyout. It starts with the
''' given name; OK raises Accepted and Cancel raises Cancelled, and the host closes the flyout and
''' reads ProjectName.
''' </summary>
Public Class RenameSaveAsControl
    Public Event Accepted()
    Public Event Cancelled()

    Public ReadOnly Property ProjectName As String
        Get
            Return Me.txtProjectName.Text.Trim()
        End Get
    End Property

    Public Sub New(ByVal defaultName As String)
        Me.InitializeComponent()
        Me.txtProjectName.Text = defaultName
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        RaiseEvent Accepted()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        RaiseEvent Cancelled()
    End Sub
End Class
