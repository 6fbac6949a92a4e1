Imports TORVEREX

''' <summary>
''' Editor of the project's default zone parameters: the five line and load values of a
''' ZacSettings. The host reads the edited values through getSettings when SaveClicked is raised.
''' </summary>
Public Class DefaultZac
    Implements ILocalizable

    Public Event SaveClicked As EventHandler
    Public Event DiscardClicked As EventHandler

    ''' <summary>
    ''' The editors start from settings; with editable False they and Apply are disabled, so the
    ''' values are only shown.
    ''' </summary>
    Public Sub New(settings As ZacModule.ZacSettings, editable As Boolean)
        InitializeComponent()
        txtLineTestWindow.Text = settings.get_line_test_window().ToString()
        txtLineFailThreshold.Text = settings.get_line_fail_threshold().ToString()
        txtLineV.Text = settings.get_line_v().ToString()
        txtDeltaV.Text = settings.get_delta_v().ToString()
        txtDeltaLoad.Text = settings.get_delta_load().ToString()
        For Each edit In {txtLineTestWindow, txtLineFailThreshold, txtLineV, txtDeltaV, txtDeltaLoad}
            edit.Enabled = editable
        Next
        btnSave.Enabled = editable
        Localize()
    End Sub

    ''' <summary>
    ''' Builds the settings from the editors; an empty editor gives 0.
    ''' </summary>
    Public Function getSettings() As ZacModule.ZacSettings
        Dim result As New ZacModule.ZacSettings
        result.set_line_test_window(CInt(Val(txtLineTestWindow.Text)))
        result.set_line_fail_threshold(CInt(Val(txtLineFailThreshold.Text)))
        result.set_line_v(CInt(Val(txtLineV.Text)))
        result.set_delta_v(CInt(Val(txtDeltaV.Text)))
        result.set_delta_load(CInt(Val(txtDeltaLoad.Text)))
        Return result
    End Function

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        RaiseEvent SaveClicked(Me, EventArgs.Empty)
    End Sub

    Private Sub btnDiscard_Click(sender As Object, e As EventArgs) Handles btnDiscard.Click
        RaiseEvent DiscardClicked(Me, EventArgs.Empty)
    End Sub

    Public Sub Localize() Implements ILocalizable.Localize
        itemLineTestWindow.Text = "Line test window".Localize()
        itemLineFailThreshold.Text = "Consecutive errors".Localize()
        itemLineV.Text = "Line voltage (V)".Localize()
        itemDeltaV.Text = "Ampli delta fail (%)".Localize()
        itemDeltaLoad.Text = "Line delta fail (%)".Localize()
        btnSave.Text = "Apply".Localize()
        btnDiscard.Text = "Discard".Localize()
    End Sub
End Class
