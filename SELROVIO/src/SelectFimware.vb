Imports TORVEREX
Imports TORVEREX.Funzioni

''' <summary>
''' Lets the user pick a firmware version from a combo box and saves it to the project data. The
''' constructor sets the button text, follows culture changes and keeps the plant id. OK writes the
''' selected item to the plant with that id, or, for a new project, to project_info and the first
''' plant. It then raises OnFirmwareSelectedResult with True.
''' </summary>
Public Class SelectFimware
    Implements ILocalizable

    Private _plantId As String


    Public Sub New(plantId As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Localize()
        AddHandler Translator.CultureChanged, AddressOf OnCultureChanged
        AddHandler Me.Disposed, Sub(s, e) RemoveHandler Translator.CultureChanged, AddressOf OnCultureChanged
        Me._plantId = plantId

        ' UX1AND2 projects are offered only 1.3.X and 1.4.X, replacing the designer's list.
        If ProjMan.get_project_info().projectType = ProjectInfoModule.ProjectType.UX1AND2 Then
            Me.FirmwareVersion.Properties.Items.Clear()
            Me.FirmwareVersion.Properties.Items.AddRange(New String() {"1.3.X", "1.4.X"})
        End If
    End Sub

    Private Sub OnCultureChanged()
        Localize()
    End Sub


    Public Event OnFirmwareSelectedResult(success As Boolean)

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles btnOk.Click

        Dim plant_list = ProjMan.get_plant_list()

        '// Check if the user is creatine new project
        Dim index As Integer

        ' Zero marks a new project, so index 0 (the first plant) gets the same version.
        If Me._plantId = 0 Then
            index = 0
            Dim inf As New ProjectInfoModule.tINFO
            ProjMan.get_project_info(inf)
            inf.FirmwareVersion = Me.FirmwareVersion.SelectedItem
            ProjMan.set_project_info(inf)

        Else
            index = plant_list.FindIndex(Function(p) p.Id = Me._plantId)
        End If

        Dim p1 = plant_list(index)
        Dim inf1 = p1.GetInfo()
        inf1.FirmwareVersion = Me.FirmwareVersion.SelectedItem
        p1.SetInfo(inf1)
        plant_list(index) = p1


        RaiseEvent OnFirmwareSelectedResult(True)

    End Sub

    Private Sub Cancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
    End Sub


    Public Sub Localize() Implements ILocalizable.Localize
        Me.btnCancel.Text = "Cancel".Localize()
        Me.btnOk.Text = "OK".Localize()

    End Sub

    Private Sub Login_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Stops users rearranging the layout at run time.
        Me.PWD_CFGLayoutControl1ConvertedLayout.AllowCustomization = False

    End Sub

End Class
