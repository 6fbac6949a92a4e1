Imports TORVEREX
Public Class ZacInfo
    Implements ILocalizable

    Sub New()
        InitializeComponent()
        Localize()
        ' Localize runs once at construction and again on every Translator.CultureChanged, so the
        ' three captions follow later language switches without rebuilding the panel.
        AddHandler Translator.CultureChanged, AddressOf OnCultureChanged
        AddHandler Me.Disposed, Sub(s, e) RemoveHandler Translator.CultureChanged, AddressOf OnCultureChanged
    End Sub

    Private Sub OnCultureChanged()
        Localize()
    End Sub

    Public Property Description() As String
        Get
            ' Reads EditValue but the setter writes Text; before any set, this returns the single
            ' space the designer puts in EditValue.
            Return txtZac.EditValue
        End Get
        Set(value As String)
            txtZac.Text = value
        End Set
    End Property

    Public Property BusId() As String
        Get
            Return lbBusId.Text
        End Get
        Set(value As String)
            lbBusId.Text = value
            lbBusId.Refresh()
        End Set
    End Property

    Public Property Link As String
        Get
            Return lbLink.Text
        End Get
        Set(value As String)
            lbLink.Text = value
            ' Null, empty or whitespace-only text hides the "Link to" item, for example " " hides
            ' it and "Zone 2" shows it; the label keeps the given text either way.
            If String.IsNullOrWhiteSpace(value) Then
                layLink.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            Else
                layLink.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            End If


            lbLink.Refresh()
        End Set
    End Property

    Public Sub Localize() Implements ILocalizable.Localize
        ' The designer's English captions serve as the keys passed to Localize.
        LayoutControlItem2.Text = "Name".Localize()
        LayoutControlItem1.Text = "Phisical address".Localize()
        layLink.Text = "Link to".Localize()
    End Sub

    Private Sub ZacInfo_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Stops users from rearranging the layout items at runtime.
        LayoutControl1.AllowCustomization = False
    End Sub
End Class
