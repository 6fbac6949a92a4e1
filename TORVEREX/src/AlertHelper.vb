Imports DevExpress.XtraBars.Alerter
Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports GuiLib.Translations

''' <summary>
''' Shows DevExpress alert pop-ups over the form registered with SetForm, choosing an icon from the
''' caption and localising the caption and text before display. Show can suppress repeats through
''' the module's alertShown flag. ShowForRack allows one alert per plant id, remembered in
''' shownRackAlerts until ResetAlerts clears it. Clicking either kind of pop-up opens the log file
''' in Notepad, and OpenLogFile shows an info alert through Show when the file is missing. SetForm
''' must be called first: without a form nothing is displayed, yet the suppression state is still
''' updated.
''' </summary>
Public Module AlertHelper
    Private _form As Form
    ''' <summary>
    ''' Once a non-repeating alert sets this flag, nothing in the module clears it. Every later call
    ''' with allowRepeat False is then skipped, even after ResetAlerts.
    ''' </summary>
    Private alertShown As Boolean = False
    Private shownRackAlerts As New HashSet(Of Integer)()

    Public Sub SetForm(form As Form)
        _form = form
    End Sub

    Public Sub ResetAlerts()
        shownRackAlerts.Clear()
    End Sub
    Public Sub Show(caption As String, description As String, Optional allowRepeat As Boolean = True, Optional showLogButton As Boolean = False)
        ' For example, calling Show(c, d, False) twice shows only the first alert; calls with
        ' allowRepeat True are never blocked.
        If allowRepeat OrElse alertShown = False Then
            Dim alert As New AlertControl()

            alert.LookAndFeel.UseDefaultLookAndFeel = False
            alert.LookAndFeel.SkinName = "Bravotro"

            ' The delay is in milliseconds, so these pop-ups close after one second; rack alerts
            ' use five seconds.
            alert.AutoFormDelay = 1000

            Dim iconImage As Image = My.Resources.Resource.infoWhite32x32

            ' The caption also sets the alert kind. Matching ignores case, so "Error" picks the
            ' error icon, and any other caption keeps the default icon.
            Select Case caption.ToLower()
                Case "error"
                    iconImage = My.Resources.Resource._error
                Case "success"
                    iconImage = My.Resources.Resource.success
                Case "information"
                    iconImage = My.Resources.Resource.info
                Case "warning"
                    iconImage = My.Resources.Resource.warning
            End Select

            iconImage = ResizeImage(iconImage, 32, 32)

            If showLogButton Then
                Dim viewDetailsButton As New AlertButton() With {
                .Hint = "Open log file"
            }

                alert.Buttons.Add(viewDetailsButton)

                AddHandler alert.ButtonClick, Sub(sender, e)
                                                  If e.Button Is viewDetailsButton Then
                                                      OpenLogFile() ' Apri il file di log al clic del pulsante
                                                  End If
                                              End Sub
            End If

            ' Clicking the alert body opens the log even when showLogButton is False.
            AddHandler alert.AlertClick, Sub(sender, e)
                                             OpenLogFile()
                                         End Sub

            If _form IsNot Nothing Then
                AddHandler alert.AlertClosed, Sub(s, e)
                                                alert.Dispose()
                                                iconImage.Dispose()
                                              End Sub

                alert.Show(_form, TranslationExtensions.Localize(caption), TranslationExtensions.Localize(description), CType(iconImage, Image))
            Else
                alert.Dispose()
                iconImage.Dispose()
            End If

            ' This is set even when no form was registered and nothing appeared.
            If allowRepeat = False Then
                alertShown = True
            End If
        End If
    End Sub
    Public Sub ShowForRack(plantId As Integer, caption As String, description As String, Optional showLogLink As Boolean = False)

        ' The id is recorded at the end even without a form, so a call made before SetForm uses up
        ' that plant's alert until ResetAlerts.
        If Not shownRackAlerts.Contains(plantId) Then

            Dim rackAlert As New AlertControl()

            rackAlert.LookAndFeel.UseDefaultLookAndFeel = False
            rackAlert.LookAndFeel.SkinName = "Bravotro"

            rackAlert.FormLocation = AlertFormLocation.BottomRight
            rackAlert.ShowCloseButton = True
            rackAlert.ShowPinButton = False

            rackAlert.AutoFormDelay = 5000

            ' Cambia qui per l'icona predefinita
            Dim iconImage As Image = My.Resources.Resource.infoWhite32x32 ' Icona predefinita

            Select Case caption.ToLower()
                Case "error"
                    iconImage = My.Resources.Resource._error
                Case "success"
                    iconImage = My.Resources.Resource.success
                Case "information"
                    iconImage = My.Resources.Resource.info
                Case "warning"
                    iconImage = My.Resources.Resource.warning

            End Select

            iconImage = ResizeImage(iconImage, 32, 32)

            Dim localizedDescription As String = Localize(description)

            Dim alertInfo As New AlertInfo(Localize(caption), localizedDescription, CType(iconImage, Image))

            If showLogLink Then

                AddHandler rackAlert.FormLoad, Sub(s, eArgs)

                                                   Dim alertWindow As AlertForm = TryCast(eArgs.AlertForm, AlertForm)

                                                   If alertWindow IsNot Nothing Then

                                                       Dim hyperlinkLabel As New DevExpress.XtraEditors.HyperlinkLabelControl()

                                                       hyperlinkLabel.Text = "View details"

                                                       hyperlinkLabel.Appearance.Font = New Font(hyperlinkLabel.Appearance.Font, FontStyle.Underline)
                                                       hyperlinkLabel.Appearance.ForeColor = Color.White
                                                       hyperlinkLabel.BackColor = Color.Transparent

                                                       ' The link sits 10 pixels from the left and 25 above
                                                       ' the bottom of the alert's client area. It is then
                                                       ' brought to the front so the alert's own content
                                                       ' does not cover it.
                                                       hyperlinkLabel.Location = New Point(10, alertWindow.ClientSize.Height - 25)

                                                       AddHandler hyperlinkLabel.Click, Sub() OpenLogFile()

                                                       alertWindow.Controls.Add(hyperlinkLabel)

                                                       hyperlinkLabel.BringToFront()

                                                   End If

                                               End Sub

            End If

            If _form IsNot Nothing Then
                AddHandler rackAlert.AlertClosed, Sub(s, e)
                                                    rackAlert.Dispose()
                                                    iconImage.Dispose()
                                                  End Sub
                rackAlert.Show(_form, alertInfo)
            Else
                rackAlert.Dispose()
                iconImage.Dispose()
            End If

            shownRackAlerts.Add(plantId)

        End If

    End Sub

    Private Function ResizeImage(originalImage As Image, width As Integer, height As Integer) As Image
        ' Stretches the image to exactly width by height without keeping the aspect ratio, and
        ' returns a new bitmap.
        Return New Bitmap(originalImage, New Size(width, height))
    End Function

    Private Sub OpenLogFile()
        Dim logFilePath As String = LoggerHelper.GetLogFilePath()
        If File.Exists(logFilePath) Then

            Process.Start("notepad.exe", logFilePath)
        Else

            ' The caption "Info" matches none of the icon cases, so this alert uses the default
            ' icon.
            [Show]("Info", "Log file not found.", True)
        End If
    End Sub


End Module
