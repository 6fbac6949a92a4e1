Imports TORVEREX

Public Class ModeAndTriggerHorizontalView
    Implements ILocalizable
    Public Model As ModeAndTriggerModel
    Public Sub New()
        InitializeComponent()
        ' The model is built only after InitializeComponent, so both combo boxes already exist
        ' when it receives them.
        Model = New ModeAndTriggerModel(cmbMode, cmbTrigger)
        AddHandler Translator.CultureChanged, AddressOf OnCultureChanged
        ' Mode items are localized once here, and Localize below updates only the two captions, so
        ' these entries keep the language that was active at construction.
        cmbMode.Properties.Items.Add("LEVEL".Localize())
        cmbMode.Properties.Items.Add("IMPULSE".Localize())
        ' The trigger list stays empty until LoadTriggerItems fills it.
        cmbTrigger.Properties.Items.Clear()
        Localize()

    End Sub

    Private Sub OnCultureChanged()
        Localize()
    End Sub
    ''' <summary>
    ''' Clearing first lets repeated calls avoid duplicate entries; the APERTURA 4k4 / CHIUSURA 2k2
    ''' pair appears only when isMiu is False and the software type is 1 or 2, and every other case
    ''' gets OPENING / CLOSURE.
    ''' </summary>
    Public Sub LoadTriggerItems(isMiu As Boolean)
        cmbTrigger.Properties.Items.Clear()
        Dim softwareType = AppConfiguration.LoadSoftwareType()
        If Not isMiu Then
            If softwareType = 1 OrElse softwareType = 2 Then
                cmbTrigger.Properties.Items.Add("APERTURA 4k4".Localize())
                cmbTrigger.Properties.Items.Add("CHIUSURA 2k2".Localize())
            Else
                cmbTrigger.Properties.Items.Add("OPENING".Localize())
                cmbTrigger.Properties.Items.Add("CLOSURE".Localize())
            End If
        Else
            cmbTrigger.Properties.Items.Add("OPENING".Localize())
            cmbTrigger.Properties.Items.Add("CLOSURE".Localize())


        End If
    End Sub
    Public Sub Localize() Implements ILocalizable.Localize
        layMode.Text = "Mode".Localize()
        LayoutControlItem2.Text = "Trigger".Localize()
    End Sub
    Private Sub ModeAndTriggerHorizontalView_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Stops users from rearranging the layout items at run time.
        LayoutControl1.AllowCustomization = False
    End Sub
    Private Sub ModeAndTriggerHorizontalView_Disposed(sender As Object, e As EventArgs) Handles MyBase.Disposed
        RemoveHandler Translator.CultureChanged, AddressOf OnCultureChanged
    End Sub
End Class
