Imports TORVEREX

Public Class Priority : Implements ILocalizable
    Public Property Value As Integer
        Get
            ' CInt converts the Object EditValue, which the designer starts at 1.
            Return CInt(tbPriority.EditValue)
        End Get
        Set(value As Integer)
            ' Writes straight to the slider with no range check of its own.
            tbPriority.EditValue = value
        End Set
    End Property


    Public Sub Localize() Implements ILocalizable.Localize
        ' The caption lives in the read-only text box, because the layout item's own caption is
        ' hidden.
        TextBox1.Text = "Priority".Localize
    End Sub

    Private Sub Priority_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Stops users rearranging the layout at run time.
        LayoutControl1.AllowCustomization = False
    End Sub
End Class
