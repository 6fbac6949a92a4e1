' Stand-in for DevExpress.XtraSplashScreen of the DevExpress WinForms suite: a splash-image window and
' "busy" overlays laid over a control.

Namespace DevExpress.XtraSplashScreen

    Public Interface IOverlaySplashScreenHandle
    End Interface

    Public Class SplashScreenManager
        Private Shared _splash As Form

        ''' <summary>Shows the image in a borderless window at the centre of the screen until HideImage.</summary>
        Public Shared Sub ShowImage(image As Image, fadeIn As Boolean, fadeOut As Boolean)
            HideImage()
            _splash = New Form With {.FormBorderStyle = FormBorderStyle.None, .StartPosition = FormStartPosition.CenterScreen, .ShowInTaskbar = False,
                .TopMost = True, .BackgroundImage = image, .BackgroundImageLayout = ImageLayout.Stretch}
            If image IsNot Nothing Then _splash.ClientSize = image.Size
            _splash.Show()
            _splash.Refresh()
        End Sub

        Public Shared Sub HideImage()
            If _splash Is Nothing Then Return
            _splash.Close()
            _splash = Nothing
        End Sub

        ''' <summary>Covers the owner's client area with a panel showing the wait cursor; the panel is the handle.</summary>
        Public Shared Function ShowOverlayForm(owner As Control) As IOverlaySplashScreenHandle
            Dim overlay As New Overlay With {.Bounds = owner.ClientRectangle, .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right,
                .BackColor = SystemColors.ControlLight, .Cursor = Cursors.WaitCursor}
            owner.Controls.Add(overlay)
            overlay.BringToFront()
            overlay.Refresh()
            Return overlay
        End Function

        Public Shared Sub CloseOverlayForm(handle As IOverlaySplashScreenHandle)
            Dim overlay = TryCast(handle, Overlay)
            If overlay Is Nothing Then Return
            overlay.Parent?.Controls.Remove(overlay)
            overlay.Dispose()
        End Sub

        Private Class Overlay
            Inherits Panel
            Implements IOverlaySplashScreenHandle
        End Class
    End Class

End Namespace
