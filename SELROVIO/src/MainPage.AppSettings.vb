Imports DevExpress.XtraBars.Docking2010.Views.WindowsUI
Imports DevExpress.XtraBars.Docking2010.Customization
Imports System.Reflection
Imports TORVEREX

Partial Public Class MainPage
    Inherits DevExpress.XtraBars.FluentDesignSystem.FluentDesignForm
    Implements ILocalizable
    Implements ISettingsUpdater

    '// Field that holds reference to active user control

    ''' <summary>
    ''' Save the project before exiting
    ''' </summary>
    Private Function SaveBeforeCloseProject() As Boolean
        ' True tells the caller to abort closing; every other outcome returns False. No prompt
        ' appears when no view is loaded or Tool is disabled, so the home page (where
        ' InfoButton_Click clears _currentControl) closes without asking.
        If _currentControl Is Nothing OrElse Tool.Enabled = False Then
            Return False
        End If

        ' Only Yes, No and Cancel are handled explicitly; any other result falls through to False
        ' and lets the close go ahead without saving or releasing USB.
        Dim m = FlyoutMessageHelper.Show(Localize("Save current project before exiting?"), "", FlyoutMessageHelper.FlyoutMessageType.Question)
        ' Yes saves first and then releases USB; No skips the save but still releases USB, so both
        ' leave the device freed before the form closes.
        If (m = DialogResult.Yes) Then
            ProjMan.Save("")
            ReleaseUsb()
            Return False
        ElseIf (m = DialogResult.No) Then
            ReleaseUsb()
            Return False
        ElseIf (m = DialogResult.Cancel) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Each double-click flips the label between the assembly version and the git version. Which
    ''' one is shown next depends only on whether the current text contains the git string.
    ''' </summary>
    Private Sub lblVersion_DoubleClick(sender As Object, e As EventArgs) Handles lblVersion.DoubleClick
        Dim version As Version = Assembly.GetExecutingAssembly().GetName().Version
        Dim versionStr As String = $"{version.Major}.{version.Minor}.{version.Build}"
        Dim gitVersion As String = GetGitVersion()

        If lblVersion.Text.Contains(gitVersion) Then
            If AppConfiguration.LoadSoftwareType = softwareType.Bravotro Then
                lblVersion.Text = $"Voice Manager {versionStr}"
            ElseIf AppConfiguration.LoadSoftwareType = softwareType.SelroVio Then
                lblVersion.Text = $"Safe Sound Manager {versionStr}"
            Else
                lblVersion.Text = $"Noti Sound Manager {versionStr}"
            End If
        Else
            If AppConfiguration.LoadSoftwareType = softwareType.Bravotro Then
                lblVersion.Text = $"Voice Manager {gitVersion}"
            ElseIf AppConfiguration.LoadSoftwareType = softwareType.SelroVio Then
                lblVersion.Text = $"Safe Sound Manager {gitVersion}"
            Else
                lblVersion.Text = $"Noti Sound Manager {gitVersion}"
            End If
        End If

        '// Calculate the size needed for the label
        Using g As Graphics = lblVersion.CreateGraphics()
            Dim textSize As SizeF = g.MeasureString(lblVersion.Text, lblVersion.Font)
            lblVersion.Size = New Size(CInt(textSize.Width) + 20, CInt(textSize.Height) + 10)
        End Using

        '// Align top center under the image
        AlignLabelUnderImage()
    End Sub

    Private Sub DefaultSetting_Click(sender As Object, e As EventArgs) Handles defaultSetting_btn.Click
        ' The popup is built from the project's current default-zone settings. Changes reach
        ' ProjMan only through the SaveClicked handler.
        Dim omz As New DefaultZac(Funzioni.ProjMan.get_default_zac_settings(), True)
        ' The dialog variable is declared before the handlers so the lambdas can capture it. It is
        ' assigned before ShowDialog, so it is set by the time either event can fire.
        Dim ofd As FlyoutDialog = Nothing
        AddHandler omz.SaveClicked, Sub()
                                        ' Saving copies the popup's settings back into the project
                                        ' and then closes; discarding just closes and leaves the
                                        ' project unchanged.
                                        Funzioni.ProjMan.set_default_zac_settings(omz.getSettings())
                                        ofd.Close()
                                    End Sub
        AddHandler omz.DiscardClicked, Sub()
                                           ofd.Close()
                                       End Sub
        ' The control's layout is forced here, before its Width and Height are read to size the
        ' dialog.
        omz.PerformLayout()
        omz.Invalidate()
        omz.Update()

        Dim opts As New FlyoutProperties()
        opts.Style = FlyoutStyle.MessageBox
        opts.HeaderOffset = 100
        opts.Margin = New Padding(100)

        Dim metodoWidth As Integer = omz.Width
        Dim metodoHeight As Integer = omz.Height
        Dim offset As Integer = 40

        ofd = New FlyoutDialog(ActiveForm, omz, opts)
        ofd.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        ofd.BackColor = Color.White
        ofd.Opacity = 1
        ' The dialog is the control's size plus 40 px each way; for example, a 600×400 control
        ' gives a 640×440 dialog.
        ofd.Size = New Size(metodoWidth + offset, metodoHeight + offset)
        ofd.Padding = New Windows.Forms.Padding(10)

        Try
            ofd.ShowDialog(ActiveForm)
        Finally
            omz.Dispose()
        End Try
    End Sub

    Private Sub AudioRepoMZV2_Click(sender As Object, e As EventArgs) Handles AudioRepoMZV2.Click
        ' The repository command view replaces the current view. The shared Save and Discard
        ' buttons are then relabelled Apply and Return for it.
        Dim omz As New MZV2Command()
        changeView(omz)

        LayoutControlBtnSave.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        Me.btnSaveSettings.Text = Localize("Apply")
        Me.btnDiscardSettings.Text = Localize("Return")

        ' The view's result event sends control back through OnHomeReturn.
        AddHandler omz.result, AddressOf OnHomeReturn
    End Sub

    Private Sub MainPage_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The form is registered with FlyoutMessageHelper once it is displayed;
        ' SaveBeforeCloseProject relies on the helper's Show for its prompt.
        FlyoutMessageHelper.SetForm(Me)
    End Sub

    Private Sub HelpButton_Click(sender As Object, e As EventArgs) Handles HelpButton.Click
        Try
            Dim url As String = "https://pro.vendor.example/manuals/24580"
            ' With UseShellExecute, the shell opens the address in the default browser.
            Dim psi As System.Diagnostics.ProcessStartInfo = New System.Diagnostics.ProcessStartInfo()
            psi.FileName = url
            psi.UseShellExecute = True
            System.Diagnostics.Process.Start(psi)
        Catch ex As Exception
            MessageBox.Show("An error occurred while trying to open the help page.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub AutoSaveBtn_Click(sender As Object, e As EventArgs) Handles AutoSaveBtn.Click
        Dim opts As New FlyoutProperties()
        opts.Style = FlyoutStyle.MessageBox
        opts.HeaderOffset = 100
        opts.Margin = New Padding(100)

        ' The auto-save popup gets no settings from this form; it closes on either DiscardClicked
        ' or SaveCompleted.
        Dim autoSavePrameters As New AutoSavePrameters()
        autoSavePrameters.PerformLayout()
        autoSavePrameters.Invalidate()
        autoSavePrameters.Update()

        Dim metodoWidth As Integer = autoSavePrameters.Width
        Dim metodoHeight As Integer = autoSavePrameters.Height
        Dim offset As Integer = 40

        Dim ofd As FlyoutDialog = Nothing
        AddHandler autoSavePrameters.DiscardClicked, Sub()
                                                         ofd.Close()
                                                     End Sub

        ofd = New FlyoutDialog(ActiveForm, autoSavePrameters, opts)
        ofd.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        ofd.BackColor = Color.White
        ofd.Opacity = 1
        ofd.Size = New Size(metodoWidth + offset, metodoHeight + offset)
        ofd.Padding = New Windows.Forms.Padding(10)

        ' This handler is attached after the dialog is created, while the discard handler above is
        ' attached before; both lambdas read ofd only when they run.
        AddHandler autoSavePrameters.SaveCompleted, Sub()
                                                        ofd.Close()
                                                    End Sub

        Try
            ofd.ShowDialog(ActiveForm)
        Finally
            autoSavePrameters.Dispose()
        End Try

    End Sub

    Private Sub InfoButton_Click(sender As Object, e As EventArgs) Handles InfoButton.Click
        Dim maxWidth As Integer

        ' Pending changes in the current view are checked before the view is discarded.
        checkUnsavedChanges()

        '// Set _currentControl to nothing
        _currentControl = Nothing

        btnHome.Enabled = True

        ClearAndDisposePanelControls(Nothing)
        PictureEdit1.Controls.Clear()
        Dim previousImage As Image = PictureEdit1.Image

        ' The logo and its target width depend on the software type: 350 px for the first branch
        ' and 150 px otherwise.
        If AppConfiguration.LoadSoftwareType() = softwareType.Bravotro Then
            PictureEdit1.Image = My.Resources.GlobalResources.Logo_BRAVOTRO_completo_dark
            maxWidth = 350
        ElseIf AppConfiguration.LoadSoftwareType() = softwareType.SelroVio Then
            PictureEdit1.Image = My.Resources.GlobalResources.blueprint
            maxWidth = 150
        Else
            PictureEdit1.Image = My.Resources.GlobalResources.img_notifier
            maxWidth = 150
        End If
        If previousImage IsNot Nothing Then previousImage.Dispose()

        PictureEdit1.Properties.Padding = New Padding(0)

        Dim originalImage As Image = PictureEdit1.Image
        ' The height follows the original aspect ratio; for example, a 700×200 logo (ratio 3.5) at
        ' width 350 becomes 350×100.
        Dim aspectRatio As Double = originalImage.Width / originalImage.Height

        Dim newWidth As Integer = maxWidth
        Dim newHeight As Integer = CInt(newWidth / aspectRatio)

        Dim resizedImage As Bitmap = New Bitmap(originalImage, newWidth, newHeight)
        PictureEdit1.Image = resizedImage
        originalImage.Dispose()

        PictureEdit1.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Clip

        PanelControlSettings.Controls.Add(PictureEdit1)

        ' Assigning a new label to this WithEvents field moves the Handles lblVersion.DoubleClick
        ' wiring to the new instance, so the version toggle keeps working.
        If lblVersion IsNot Nothing Then lblVersion.Dispose()
        lblVersion = New DevExpress.XtraEditors.LabelControl()
        Dim version As Version = Assembly.GetExecutingAssembly().GetName().Version
        Dim versionStr As String = $"{version.Major}.{version.Minor}.{version.Build}"

        If AppConfiguration.LoadSoftwareType = softwareType.Bravotro Then
            lblVersion.Text = $"Voice Manager {versionStr}"
        ElseIf AppConfiguration.LoadSoftwareType = softwareType.SelroVio Then
            lblVersion.Text = $"Safe Sound Manager {versionStr}"
        Else
            lblVersion.Text = $"Noti Sound Manager {versionStr}"
        End If

        lblVersion.Appearance.Font = New Font(lblVersion.Appearance.Font, FontStyle.Bold)

        lblVersion.Font = New Font("Tahoma", 24, FontStyle.Bold)
        lblVersion.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(43, Byte), Integer))
        lblVersion.BackColor = System.Drawing.Color.Transparent
        lblVersion.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        lblVersion.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        lblVersion.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None

        '// Calculate the size needed for the label
        Using bmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bmp)
            Dim textSize As SizeF = g.MeasureString(lblVersion.Text, lblVersion.Font)
            Dim offset As Integer = 20
            lblVersion.Size = New Size(CInt(textSize.Width) + offset, CInt(textSize.Height) + offset)
        End Using

        lblVersion.Parent = PictureEdit1

        ' The label is centred horizontally and placed 70 px above the picture's bottom edge; for
        ' example, a 350 px picture and a 250 px label give x = 50.
        lblVersion.Location = New Point((PictureEdit1.Width - lblVersion.Width) \ 2, PictureEdit1.Height - 70)
        lblVersion.BringToFront()

        ' The tree list and both action buttons are hidden, because the home page has nothing to
        ' apply or discard.
        LayoutControlTreeList.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        LayoutControlBtnSave.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        LayoutControlBtnDiscard.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        '// Align top center under the image
        AlignLabelUnderImage()

    End Sub

    ''' <summary>
    ''' A parameterless delegate type for handlers of a project-opened notification.
    ''' </summary>
    Public Delegate Sub ProjectOpenedEventHandler()

End Class
