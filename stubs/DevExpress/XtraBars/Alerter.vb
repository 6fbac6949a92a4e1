' Stand-in for DevExpress.XtraBars.Alerter of the DevExpress WinForms suite: toast windows that close
' by themselves.
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Namespace DevExpress.XtraBars.Alerter

    Public Enum AlertFormLocation
        TopLeft
        TopRight
        BottomLeft
        BottomRight
    End Enum

    ''' <summary>
    ''' Each Show opens an AlertForm (image, caption, text, a button per AlertButton and a close
    ''' button) in a corner of the owner's screen, without taking the focus, and closes it after
    ''' AutoFormDelay milliseconds. FormLoad runs before the form appears.
    ''' </summary>
    Public Class AlertControl
        Inherits Component

        ''' <summary>
        ''' LookAndFeel is never read, so the toast keeps its fixed dark colours whatever skin is
        ''' set, unlike DevExpress, where the alert window follows the control's skin.
        ''' </summary>
        Public ReadOnly Property LookAndFeel As New DevExpress.LookAndFeel.UserLookAndFeel
        Public Property AutoFormDelay As Integer = 7000
        Public Property FormLocation As AlertFormLocation = AlertFormLocation.BottomRight
        Public Property ShowCloseButton As Boolean = True
        ''' <summary>
        ''' ShowPinButton is never read, so no pin button appears, unlike DevExpress, where a pin
        ''' button shows by default and pinning keeps the alert from closing on its timer.
        ''' </summary>
        Public Property ShowPinButton As Boolean = True
        Public ReadOnly Property Buttons As New AlertButtonCollection

        Public Event ButtonClick As EventHandler(Of AlertButtonClickEventArgs)
        Public Event AlertClick As EventHandler(Of AlertClickEventArgs)
        Public Event FormLoad As EventHandler(Of AlertFormLoadEventArgs)
        Public Event AlertClosed As EventHandler(Of AlertClosedEventArgs)

        Public Sub Show(owner As Form, caption As String, text As String, image As Image)
            Show(owner, New AlertInfo(caption, text, image))
        End Sub

        Public Sub Show(owner As Form, info As AlertInfo)
            Dim form As New AlertForm()
            form.Controls.Add(New PictureBox With {.Image = info.Image, .SizeMode = PictureBoxSizeMode.Zoom, .Bounds = New Rectangle(10, 10, 32, 32)})
            form.Controls.Add(New Label With {.Text = info.Caption, .Font = New Font(form.Font, FontStyle.Bold), .Bounds = New Rectangle(52, 8, 240, 20)})
            form.Controls.Add(New Label With {.Text = info.Text, .Bounds = New Rectangle(52, 30, 240, 50)})
            For Each c As Control In form.Controls
                AddHandler c.Click, Sub() RaiseEvent AlertClick(Me, New AlertClickEventArgs())
            Next
            AddHandler form.Click, Sub() RaiseEvent AlertClick(Me, New AlertClickEventArgs())
            Dim x = form.ClientSize.Width - 28
            If ShowCloseButton Then
                Dim close As New Button With {.Text = "x", .FlatStyle = FlatStyle.Flat, .Bounds = New Rectangle(x, 4, 24, 24)}
                AddHandler close.Click, Sub() form.Close()
                form.Controls.Add(close)
                x -= 28
            End If
            x = form.ClientSize.Width - 4
            For Each b In Buttons
                ' Hint becomes the button's visible text here, whereas a DevExpress alert button
                ' shows its image and uses the hint as a tooltip.
                Dim button As New Button With {.Text = b.Hint, .FlatStyle = FlatStyle.Flat, .AutoSize = True}
                AddHandler button.Click, Sub() RaiseEvent ButtonClick(Me, New AlertButtonClickEventArgs(b))
                form.Controls.Add(button)
                x -= button.Width
                button.Location = New Point(x, form.ClientSize.Height - button.Height - 4)
                x -= 4
            Next
            RaiseEvent FormLoad(Me, New AlertFormLoadEventArgs(form))

            Dim area = If(owner IsNot Nothing, Screen.FromControl(owner), Screen.PrimaryScreen).WorkingArea
            Dim left = If(FormLocation = AlertFormLocation.TopLeft OrElse FormLocation = AlertFormLocation.BottomLeft, area.Left + 10, area.Right - form.Width - 10)
            Dim top = If(FormLocation = AlertFormLocation.TopLeft OrElse FormLocation = AlertFormLocation.TopRight, area.Top + 10, area.Bottom - form.Height - 10)
            form.Location = New Point(left, top)
            Dim timer As New Timer With {.Interval = Math.Max(1, AutoFormDelay)}
            AddHandler timer.Tick, Sub() form.Close()
            AddHandler form.FormClosed, Sub()
                                            timer.Dispose()
                                            RaiseEvent AlertClosed(Me, New AlertClosedEventArgs())
                                        End Sub
            form.Show()
            timer.Start()
        End Sub
    End Class

    Public Class AlertButton
        Public Property Hint As String
    End Class

    Public Class AlertButtonCollection
        Inherits Collection(Of AlertButton)
    End Class

    Public Class AlertInfo
        Public Sub New(caption As String, text As String, image As Image)
            Me.Caption = caption
            Me.Text = text
            Me.Image = image
        End Sub

        Public ReadOnly Property Caption As String
        Public ReadOnly Property Text As String
        Public ReadOnly Property Image As Image
    End Class

    ''' <summary>The toast window: borderless, on top, not in the taskbar, not activated when shown.</summary>
    Public Class AlertForm
        Inherits Form

        Public Sub New()
            FormBorderStyle = FormBorderStyle.None
            StartPosition = FormStartPosition.Manual
            ShowInTaskbar = False
            TopMost = True
            BackColor = Color.FromArgb(45, 45, 48)
            ForeColor = Color.White
            ClientSize = New Size(330, 90)
        End Sub

        Protected Overrides ReadOnly Property ShowWithoutActivation As Boolean
            Get
                Return True
            End Get
        End Property
    End Class

    Public Class AlertButtonClickEventArgs
        Inherits EventArgs

        Public Sub New(button As AlertButton)
            Me.Button = button
        End Sub

        Public ReadOnly Property Button As AlertButton
    End Class

    Public Class AlertClickEventArgs
        Inherits EventArgs
    End Class

    Public Class AlertFormLoadEventArgs
        Inherits EventArgs

        Public Sub New(form As AlertForm)
            AlertForm = form
        End Sub

        Public ReadOnly Property AlertForm As AlertForm
    End Class

    Public Class AlertClosedEventArgs
        Inherits EventArgs
    End Class

End Namespace
