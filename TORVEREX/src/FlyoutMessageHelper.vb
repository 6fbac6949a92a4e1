Imports System.Collections.Generic
Imports System.Windows.Forms
Imports DevExpress.XtraBars.Docking2010.Customization
Imports DevExpress.XtraBars.Docking2010.Views.WindowsUI

''' <summary>
''' Shows modal DevExpress flyout dialogs over one owner form that SetForm stores: translated
''' message boxes, a dialog holding a custom control, and rename and save-as prompts that return the
''' chosen name or Nothing. SetForm must run first, because every dialog uses _form as its owner and
''' Show reuses the shared _property layout. Show picks a target form and builds a FlyoutAction with
''' translated buttons. If no form exists or the flyout throws, it falls back to a plain MessageBox.
''' ShowSafe runs Show on the form's UI thread. ShowCustomDialog replaces the shared _property, so
''' later Show calls take on its layout.
''' </summary>
Public Module FlyoutMessageHelper
    ''' <summary>
    ''' Owner of every flyout; only SetForm sets it, and Show bypasses it once it is disposed.
    ''' </summary>
    Private _form As Form
    ''' <summary>
    ''' Layout that Show passes to FlyoutDialog.Show; SetForm creates it centred and
    ''' ShowCustomDialog overwrites it.
    ''' </summary>
    Private _property As FlyoutProperties

    Public Enum FlyoutMessageType
        OK
        YesAndNot
        YesNoCancel
        ' Other names: the kinds that only inform show OK; the questions offer Yes and No.
        [Error] = OK
        Warning = YesAndNot
        Info = OK
        Danger = OK
        Failure = OK
        Type_Error = OK
        ERROR_MESSAGE = OK
        WARNING_MESSAGE = OK
        Critical = OK
        YesNo = YesAndNot
        WARNING_YES_NO_MESSAGE = YesAndNot
        Question = YesNoCancel
    End Enum

    ''' <summary>
    ''' The argument is cast with CType, so anything other than a Form throws InvalidCastException.
    ''' Calling this again replaces both the owner and the layout, undoing what ShowCustomDialog
    ''' stored.
    ''' </summary>
    Public Sub SetForm(form As Object)
        _form = CType(form, Form)
        _property = New FlyoutProperties With {
            .Style = FlyoutStyle.MessageBox,
            .Alignment = System.Drawing.ContentAlignment.MiddleCenter
        }
    End Sub

    ''' <summary>
    ''' Caption and description are used as Translator keys, but the MessageBox fallbacks show the
    ''' raw strings. The result is the Result of the button the user pressed.
    ''' </summary>
    Public Function Show(ByVal caption As String, ByVal description As String, Optional type As FlyoutMessageType = FlyoutMessageType.OK) As DialogResult
        Try
            Dim action = New FlyoutAction With {
                .Caption = Translator.GetString(caption),
                .Description = Translator.GetString(description)
            }

            Select Case type
                Case FlyoutMessageType.OK
                    action.Commands.Add(New FlyoutCommand With {.Text = Translator.GetString("Ok"), .Result = DialogResult.OK})
                ' The No button returns DialogResult.Cancel here, not No, so callers compare
                ' against Yes.
                Case FlyoutMessageType.YesAndNot
                    action.Commands.Add(New FlyoutCommand With {.Text = Translator.GetString("Yes"), .Result = DialogResult.Yes})
                    action.Commands.Add(New FlyoutCommand With {.Text = Translator.GetString("No"), .Result = DialogResult.Cancel})
                Case FlyoutMessageType.YesNoCancel
                    action.Commands.Add(New FlyoutCommand With {.Text = Translator.GetString("Yes"), .Result = DialogResult.Yes})
                    action.Commands.Add(New FlyoutCommand With {.Text = Translator.GetString("No"), .Result = DialogResult.No})
                    action.Commands.Add(New FlyoutCommand With {.Text = Translator.GetString("Cancel"), .Result = DialogResult.Cancel})
            End Select

            ' Uses the stored owner while it is alive; otherwise it takes the first entry of
            ' Application.OpenForms, which gives Nothing when no form is open.
            Dim targetForm As Form = If(_form IsNot Nothing AndAlso Not _form.IsDisposed, _form, Application.OpenForms.Cast(Of Form)().FirstOrDefault())

            If targetForm Is Nothing Then
                Return MessageBox.Show(description, caption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Reading Handle forces the native window to be created before the flyout is drawn
            ' over it.
            If Not targetForm.IsHandleCreated Then
                Dim tmp = targetForm.Handle
            End If

            Return FlyoutDialog.Show(targetForm, action, _property)

        Catch ex As ArgumentNullException When ex.ParamName = "hdc"
            ' Only an ArgumentNullException whose parameter is hdc lands here. It is logged as a
            ' warning and replaced by a box with just OK, whatever type was requested.
            LoggerHelper.LogWarning("FlyoutDialog failed due to null HDC. Falling back to MessageBox.")
            Return MessageBox.Show(description, caption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Catch ex As Exception
            ' Any other failure is logged, and the returned value is the OK of an error box, not
            ' the user's answer.
            LoggerHelper.LogError("Error showing FlyoutDialog: " & ex.Message)
            Return MessageBox.Show("An unexpected error occurred: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    Public Function ShowCustomDialog(ByVal customControl As Control, ByVal caption As String, ByVal description As String) As DialogResult
        ' This local shadows the module field of the same name, so only the qualified assignment
        ' below stores it for later use.
        Dim _property As New FlyoutProperties()
        _property.Style = FlyoutStyle.MessageBox
        _property.HeaderOffset = 100
        _property.Margin = New Padding(100)

        ' From now on every Show call also uses the 100-pixel header offset and margin, until
        ' SetForm runs again.
        FlyoutMessageHelper._property = _property

        Dim firstAction As New FlyoutAction()

        firstAction.Caption = caption
        firstAction.Description = description
        firstAction.Commands.Add(New FlyoutCommand() With {.Text = Translator.GetString("Save"), .Result = DialogResult.OK})
        firstAction.Commands.Add(New FlyoutCommand() With {.Text = Translator.GetString("Discard"), .Result = DialogResult.Cancel})

        Return FlyoutDialog.Show(_form, customControl, firstAction, _property)
    End Function
    ''' <summary>
    ''' From a worker thread, Invoke runs Show on the thread that owns _form and blocks until it
    ''' returns. With no live stored form, only an OK warning box is shown, whatever type was
    ''' passed.
    ''' </summary>
    Public Function ShowSafe(ByVal caption As String, ByVal description As String, Optional type As FlyoutMessageType = FlyoutMessageType.OK) As DialogResult
        If _form Is Nothing OrElse _form.IsDisposed Then
            Return MessageBox.Show(description, caption, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

        If _form.InvokeRequired Then
            Return CType(_form.Invoke(New Func(Of String, String, FlyoutMessageType, DialogResult)(AddressOf Show), caption, description, type), DialogResult)
        Else
            Return Show(caption, description, type)
        End If
    End Function
    ''' <summary>
    ''' Returns the new name only when the dialog closes with OK and the control's ValidateInput
    ''' passes. Any other outcome returns Nothing, which callers must treat as no rename.
    ''' </summary>
    Public Function ShowRenameDialog(originalName As String, extension As String, existingNames As List(Of String)) As String
        Dim renameControl As New RenameInputControl(originalName)
        renameControl.FileExtension = extension
        renameControl.ExistingFileNames = existingNames

        Dim property1 As New FlyoutProperties With {
            .Style = FlyoutStyle.MessageBox,
            .Alignment = System.Drawing.ContentAlignment.MiddleCenter
        }

        Using dialog As New FlyoutDialog(_form, renameControl, property1)

            If dialog.ShowDialog() = DialogResult.OK AndAlso renameControl.ValidateInput() Then
                Return renameControl.NewName
            End If
        End Using

        Return Nothing
    End Function
    ''' <summary>
    ''' The dialog is closed by the control's Accepted and Cancelled events, not by flyout buttons.
    ''' Accepted captures ProjectName and closes with OK; Cancelled clears the name.
    ''' </summary>
    Public Function ShowSaveAsDialog(defaultName As String) As String
        Dim SaveAsControl As New RenameSaveAsControl(defaultName)
        Dim property1 As New FlyoutProperties With {
            .Style = FlyoutStyle.MessageBox,
            .Alignment = System.Drawing.ContentAlignment.MiddleCenter
        }
        Dim SavedName As String = Nothing
        Using SaveAsDialog As New FlyoutDialog(_form, SaveAsControl, property1)
        AddHandler SaveAsControl.Accepted, Sub()
                                               SavedName = SaveAsControl.ProjectName
                                               SaveAsDialog.DialogResult = DialogResult.OK
                                               SaveAsDialog.Close()
                                           End Sub
        AddHandler SaveAsControl.Cancelled, Sub()
                                                SavedName = Nothing
                                                SaveAsDialog.DialogResult = DialogResult.Cancel
                                                SaveAsDialog.Close()
                                            End Sub
        ' ShowDialog blocks until a handler closes the dialog. If the dialog is closed any other
        ' way, SavedName is still Nothing when it is returned.
        SaveAsDialog.ShowDialog()
        End Using
        Return SavedName

    End Function
End Module
