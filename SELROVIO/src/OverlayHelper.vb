Imports DevExpress.XtraSplashScreen

Module OverlayHelper
    Private _handle As IOverlaySplashScreenHandle = Nothing

    ''' <summary>
    ''' Only the latest handle is kept, so each call should be matched by CloseProgressPanel before
    ''' the next one.
    ''' </summary>
    Public Sub ShowProgressPanel(owner As Control)
        _handle = SplashScreenManager.ShowOverlayForm(owner)
    End Sub

    Public Sub CloseProgressPanel()
        If _handle IsNot Nothing Then
            SplashScreenManager.CloseOverlayForm(_handle)
        End If
        ' Clearing the handle makes a repeated close do nothing.
        _handle = Nothing
    End Sub
End Module
