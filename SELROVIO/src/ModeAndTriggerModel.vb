Imports DevExpress.XtraEditors

''' <summary>
''' Holds no values of its own: Mode and Trigger read and write the SelectedIndex of the two combo
''' boxes, so they always match what the controls show.
''' </summary>
Public Class ModeAndTriggerModel
    Private _cmbMode As DevExpress.XtraEditors.ComboBoxEdit
    Private _cmbTrigger As DevExpress.XtraEditors.ComboBoxEdit

    Public Sub New(cmbMode As DevExpress.XtraEditors.ComboBoxEdit, cmbTrigger As DevExpress.XtraEditors.ComboBoxEdit)
        _cmbMode = cmbMode
        _cmbTrigger = cmbTrigger
    End Sub

    Public Property Mode As Int32
        Get
            Return _cmbMode.SelectedIndex
        End Get
        Set(value As Int32)
            ' The value is assigned straight to the control with no range check here.
            _cmbMode.SelectedIndex = value
        End Set
    End Property

    Public Property Trigger As Int32
        Get
            Return _cmbTrigger.SelectedIndex
        End Get
        Set(value As Int32)
            _cmbTrigger.SelectedIndex = value
        End Set
    End Property
End Class
