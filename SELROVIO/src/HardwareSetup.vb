Imports DevExpress.Utils.Drawing
Imports TORVEREX
Imports System.ComponentModel

Public Class HardwareSetup
    Implements ILocalizable

    ' Implementazione dei parametri di setup come proprietà

    Sub New()
        InitializeComponent()
        ' Subscribing keeps the labels in step with every later language switch, not just the one
        ' at construction.
        AddHandler Translator.CultureChanged, AddressOf OnCultureChanged
        AddHandler Me.Disposed, Sub(s, e) RemoveHandler Translator.CultureChanged, AddressOf OnCultureChanged
        ' Runs after InitializeComponent so the translated text replaces the Italian captions the
        ' designer set.
        Localize()
    End Sub

#Region "Setting Parameters"
    Private Sub OnCultureChanged()
        Localize()
    End Sub

    ''' <summary>
    ''' Returns the editor's raw text, possibly empty; callers must parse it themselves.
    ''' </summary>
    Public Property AmpliFail As String
        Get
            Return txtFail.Text
        End Get
        Set(value As String)
            txtFail.Text = value
        End Set
    End Property

    Public Property DeltaFail As String
        Get
            Return txtDeltaFail.Text
        End Get
        Set(value As String)
            txtDeltaFail.Text = value
        End Set
    End Property

    Public Property NumberError As String
        Get
            Return txtNumberError.Text
        End Get
        Set(value As String)
            txtNumberError.Text = value
        End Set
    End Property

    Public Property Voltage As String
        Get
            Return txtVoltage.Text
        End Get
        Set(value As String)
            txtVoltage.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Plain stored value with no editor behind it, so nothing on the panel shows or changes it.
    ''' </summary>
    Public Property LineTestWindow As String

#End Region

    ''' <summary>
    ''' The keys are English strings, each passed through the Localize extension.
    ''' </summary>
    Public Sub Localize() Implements ILocalizable.Localize
        LayoutControlItem1.Text = "Ampli delta fail (%)".Localize
        LayoutControlItem2.Text = "Line delta fail (%)".Localize
        LayoutControlItem3.Text = "Consecutive errors".Localize
        LayoutControlItem4.Text = "Line voltage (V)".Localize
    End Sub


    Private Sub HardwareSetup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Stops users from rearranging or hiding the fields at run time.
        LayoutControl.AllowCustomization = False
    End Sub

    Private Sub txtVoltage_Validating(sender As Object, e As CancelEventArgs) Handles txtVoltage.Validating
        Dim val As Integer
        ' Empty or non-numeric text fails TryParse and passes; "120" shows the alert.
        If Integer.TryParse(txtVoltage.Text, val) AndAlso val > 100 Then
            AlertHelper.Show("Error", "Value must not exceed".Localize() + " 100.", True, False)
            ' Cancelling keeps focus in the voltage box until the value is corrected.
            e.Cancel = True
        End If
    End Sub
End Class
