''' <summary>
''' Offers fixed volume steps plus a MUTE choice, and converts between the combo's text and an
''' integer level, with MUTE read and written as -72. SelectedValue does the conversion both ways.
''' Every edit value change, including one made through SelectedValue, passes through
''' OnVolumeChanged, which raises MuteSelected or NoMuteSelected for the host.
''' </summary>
Public Class VolumeComboBox
    Private volume As Integer
    Private Const MUTE_VALUE As Integer = -72
    Private Const MUTE_DISPLAY As String = "MUTE"
    Public Sub New()
        InitializeComponent()
        AddHandler VolumeComboBoxEdit.EditValueChanged, AddressOf OnVolumeChanged
    End Sub

    ' Evento que se dispara cuando se selecciona MUTE
    Public Event MuteSelected As EventHandler
    ' Evento que se dispara cuando se selecciona cualquier valor distinto de MUTE
    Public Event NoMuteSelected As EventHandler


    ' Propiedad para obtener o establecer el valor seleccionado como Integer
    Public Property SelectedValue As Integer
        Get
            ' Numeric text becomes the volume and MUTE becomes MUTE_VALUE. Anything else returns
            ' the last value read, which is 0 before any read.
            If IsNumeric(VolumeComboBoxEdit.EditValue) Then
                volume = CInt(VolumeComboBoxEdit.EditValue)
            ElseIf VolumeComboBoxEdit.EditValue = MUTE_DISPLAY Then
                volume = MUTE_VALUE
            End If
            Return volume
        End Get
        Set(Value As Integer)
            ' MUTE_VALUE is shown as the MUTE item, and that item is re-added first if it has been
            ' removed from the list.
            If Value = MUTE_VALUE Then
                ' Si se selecciona MUTE, mostramos "MUTE" en el combo
                If Not VolumeComboBoxEdit.Properties.Items.Contains(MUTE_DISPLAY) Then
                    VolumeComboBoxEdit.Properties.Items.Add(MUTE_DISPLAY)
                End If
                VolumeComboBoxEdit.EditValue = MUTE_DISPLAY
            Else
                VolumeComboBoxEdit.EditValue = Value
            End If
        End Set
    End Property

    ' Manejador del evento EditValueChanged
    Private Sub OnVolumeChanged(sender As Object, e As EventArgs)
        If VolumeComboBoxEdit.EditValue.ToString() = MUTE_DISPLAY Then
            ' Disparamos el evento MuteSelected si se selecciona MUTE
            RaiseEvent MuteSelected(Me, EventArgs.Empty)
        Else
            ' When the editor is disabled, a non-MUTE value is replaced by MUTE and MuteSelected
            ' is raised.
            If VolumeComboBoxEdit.Enabled AndAlso VolumeComboBoxEdit.EditValue IsNot MUTE_DISPLAY Then
                RaiseEvent NoMuteSelected(Me, EventArgs.Empty)
            Else
                RemoveHandler VolumeComboBoxEdit.EditValueChanged, AddressOf OnVolumeChanged
                Try
                    VolumeComboBoxEdit.EditValue = MUTE_DISPLAY
                Finally
                    AddHandler VolumeComboBoxEdit.EditValueChanged, AddressOf OnVolumeChanged
                End Try
                RaiseEvent MuteSelected(Me, EventArgs.Empty)
            End If

        End If
    End Sub
End Class
