' Stand-in for DevExpress.XtraBars.Docking2010.Customization (FlyoutDialog) and
' .Docking2010.Views.WindowsUI (flyout actions and properties) of the DevExpress WinForms suite.
Imports System.Collections.ObjectModel

Namespace DevExpress.XtraBars.Docking2010.Views.WindowsUI

    Public Enum FlyoutStyle
        [Default]
        Popup
        MessageBox
    End Enum

    Public Class FlyoutProperties
        Public Property Style As FlyoutStyle
        Public Property Alignment As ContentAlignment = ContentAlignment.MiddleCenter
        Public Property HeaderOffset As Integer
        Public Property Margin As System.Windows.Forms.Padding
    End Class

    Public Class FlyoutAction
        Public Property Caption As String
        Public Property Description As String
        Public ReadOnly Property Commands As New FlyoutCommandCollection
    End Class

    Public Class FlyoutCommandCollection
        Inherits Collection(Of FlyoutCommand)
    End Class

    Public Class FlyoutCommand
        Public Property Text As String
        Public Property Result As DialogResult
    End Class

End Namespace

Namespace DevExpress.XtraBars.Docking2010.Customization

    ''' <summary>
    ''' Borderless modal dialog over its owner. It hosts a control, docked to fill it (so the
    ''' control's FindForm is the dialog), or shows a FlyoutAction as a message box: caption,
    ''' description, an optional control and one button per command, which closes the dialog with
    ''' the command's Result.
    ''' </summary>
    Public Class FlyoutDialog
        Inherits Form

        Private Sub New(owner As Form)
            FormBorderStyle = FormBorderStyle.None
            StartPosition = If(owner IsNot Nothing, FormStartPosition.CenterParent, FormStartPosition.CenterScreen)
            ShowInTaskbar = False
        End Sub

        ''' <summary>
        ''' The properties argument is ignored by both public constructors, so Style, Alignment,
        ''' HeaderOffset and Margin have no effect, unlike DevExpress, where they set the flyout's
        ''' kind and placement.
        ''' </summary>
        Public Sub New(owner As Form, content As Control, properties As Views.WindowsUI.FlyoutProperties)
            Me.New(owner)
            ClientSize = content.Size
            content.Dock = DockStyle.Fill
            Controls.Add(content)
        End Sub

        Public Sub New(owner As Form, action As Views.WindowsUI.FlyoutAction, properties As Views.WindowsUI.FlyoutProperties, Optional content As Control = Nothing)
            Me.New(owner)
            Dim panel As New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .WrapContents = False, .AutoSize = True, .Padding = New System.Windows.Forms.Padding(20)}
            panel.Controls.Add(New Label With {.Text = action.Caption, .Font = New Font(Font.FontFamily, 14, FontStyle.Bold), .AutoSize = True})
            panel.Controls.Add(New Label With {.Text = action.Description, .AutoSize = True, .MaximumSize = New Size(560, 0)})
            If content IsNot Nothing Then panel.Controls.Add(content)
            Dim buttons As New FlowLayoutPanel With {.AutoSize = True, .WrapContents = False}
            For Each cmd In action.Commands
                buttons.Controls.Add(New Button With {.Text = cmd.Text, .DialogResult = cmd.Result, .AutoSize = True})
            Next
            panel.Controls.Add(buttons)
            Controls.Add(panel)
            ClientSize = panel.PreferredSize
            If buttons.Controls.Count > 0 Then
                AcceptButton = CType(buttons.Controls(0), Button)
                CancelButton = CType(buttons.Controls(buttons.Controls.Count - 1), Button)
            End If
        End Sub

        Public Overloads Shared Function Show(owner As Form, action As Views.WindowsUI.FlyoutAction, properties As Views.WindowsUI.FlyoutProperties) As DialogResult
            Using dialog As New FlyoutDialog(owner, action, properties)
                Return dialog.ShowDialog(owner)
            End Using
        End Function

        Public Overloads Shared Function Show(owner As Form, content As Control, action As Views.WindowsUI.FlyoutAction, properties As Views.WindowsUI.FlyoutProperties) As DialogResult
            Using dialog As New FlyoutDialog(owner, action, properties, content)
                Return dialog.ShowDialog(owner)
            End Using
        End Function
    End Class

End Namespace
