Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraLayout.Utils
Imports DevExpress.XtraTreeList
Imports TORVEREX

''' <summary>
''' Settings page that holds the two system default passwords in TxtPwd1 and TxtPwd2, and a password
''' pair for each rack in RackTreeList. Edits only mark the page dirty, and nothing reaches the
''' project until SaveState runs.
''' </summary>
Public Class PasswordConfig
    Implements InterfaceSettingsControl
    Implements ILocalizable
    Implements IUnsavedChanges

    ''' <summary>
    ''' Copies of the default text boxes, refreshed by their EditValueChanged handlers. The tree's
    ''' EditValueChanged handlers compare cell values against them to pick the mask character.
    ''' </summary>
    Public DefaultPwd1 As String
    Public DefaultPwd2 As String

    Private _hasUnsavedChanges As Boolean = False
    Public ReadOnly Property HasUnsavedChanges As Boolean Implements IUnsavedChanges.HasUnsavedChanges
        Get
            Return _hasUnsavedChanges
        End Get
    End Property

    Public Sub RevertState() Implements IUnsavedChanges.RevertState

    End Sub

    Public Event result(ByVal dr As DialogResult)
    ''' <summary>
    ''' True only while the constructor runs, so the text assignments and tree fill there do not
    ''' count as user changes.
    ''' </summary>
    Private isInitialize As Boolean = False

    Public Sub New()
        ' Set before InitializeComponent because the designer's initial EditValue assignments can
        ' already raise the wired text-change events.
        isInitialize = True
        InitializeComponent()
        populate_list()
        ' Loading the text boxes also fills DefaultPwd1 and DefaultPwd2 through their
        ' EditValueChanged handlers.
        TxtPwd1.Text = Funzioni.ProjMan.myAudio.GetDefaultPwd2
        TxtPwd2.Text = Funzioni.ProjMan.myAudio.GetDefaultPwd3
        Localize()
        AddHandler Translator.CultureChanged, AddressOf OnCultureChanged
        AddHandler Me.Disposed, Sub(s, e) RemoveHandler Translator.CultureChanged, AddressOf OnCultureChanged
        isInitialize = False

    End Sub

    ''' <summary>
    ''' Any edit after construction sets the flag, and only SetSaved clears it.
    ''' </summary>
    Public Sub SetChanged()
        If isInitialize Then Exit Sub
        _hasUnsavedChanges = True
    End Sub

    Private Sub TxtPwd1_TextChanged(sender As Object, e As EventArgs) Handles TxtPwd1.TextChanged
        SetChanged()
    End Sub

    Private Sub TxtPwd2_TextChanged(sender As Object, e As EventArgs) Handles TxtPwd2.TextChanged
        SetChanged()
    End Sub

    Public Sub SetSaved()
        _hasUnsavedChanges = False
    End Sub

    Private Sub OnCultureChanged()
        Localize()
    End Sub

    Private Sub RackTreeList_CellValueChanged(sender As Object, e As CellValueChangedEventArgs) Handles RackTreeList.CellValueChanged
        SetChanged()
    End Sub

    ''' <summary>
    ''' Rebuilds the tree from plant_list, with one root node per plant. Values are set by column
    ''' position in the designer's column order: 0 PlantId (hidden), 1 Rack, 2 level-2 password, 3
    ''' level-3 password. SaveState reads the same positions back.
    ''' </summary>
    Sub populate_list()
        Try
            RackTreeList.Nodes.Clear()

            For Each pl In Funzioni.ProjMan.get_plant_list()
                RackTreeList.Nodes.Add(pl)
                RackTreeList.Nodes.LastNode.SetValue(0, pl.Id)
                RackTreeList.Nodes.LastNode.SetValue(1, pl.GetName)
                Dim pwd1, pwd2 As String
                ' Empty stored passwords get a fallback: projectType 0 shows "0000" for both, and
                ' any other type shows "2222" and "3333". For example, a rack with pwd2 "" and
                ' pwd3 "1234" in a type-1 project shows "2222" and "1234".
                If Funzioni.ProjMan.get_project_info().projectType = 0 Then
                    pwd1 = If(String.IsNullOrEmpty(pl.GetPwd2()), "0000", pl.GetPwd2())
                    pwd2 = If(String.IsNullOrEmpty(pl.GetPwd3()), "0000", pl.GetPwd3())
                Else
                    pwd1 = If(String.IsNullOrEmpty(pl.GetPwd2()), "2222", pl.GetPwd2())
                    pwd2 = If(String.IsNullOrEmpty(pl.GetPwd3()), "3333", pl.GetPwd3())
                End If

                RackTreeList.Nodes.LastNode.SetValue(2, pwd1)
                RackTreeList.Nodes.LastNode.SetValue(3, pwd2)
            Next
        Catch ex As Exception
            ' Errors are logged and shown, and the tree keeps whatever nodes were added before the
            ' failure.
            LoggerHelper.LogError("An error occurred: " & ex.Message)
            FlyoutMessageHelper.Show("Error", "An error occurred while populate_list: " & ex.Message,
                                         FlyoutMessageHelper.FlyoutMessageType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Runs before the change is applied and cancels an edit that would make the text five
    ''' characters long.
    ''' </summary>
    Private Sub TextEdit1_EditValueChanging(sender As Object, e As DevExpress.XtraEditors.Controls.ChangingEventArgs) Handles TxtPwd1.EditValueChanging
        If Not isInitialize AndAlso Convert.ToString(e.NewValue).Length = 5 Then
            e.Cancel = True
        End If
    End Sub

    Private Sub TextEdit2_EditValueChanging(sender As Object, e As DevExpress.XtraEditors.Controls.ChangingEventArgs) Handles TxtPwd2.EditValueChanging
        If Not isInitialize AndAlso Convert.ToString(e.NewValue).Length = 5 Then
            e.Cancel = True

        End If

    End Sub

    ''' <summary>
    ''' MouseHover unmasks the field and MouseLeave restores '#', while the tree columns use '*'
    ''' instead.
    ''' </summary>
    Private Sub ViewBtn1_MouseLeave(sender As Object, e As EventArgs) Handles ViewBtn1.MouseLeave
        TxtPwd1.Properties.PasswordChar = "#"
    End Sub
    Private Sub ViewBtn1_MouseHover(sender As Object, e As EventArgs) Handles ViewBtn1.MouseHover
        TxtPwd1.Properties.PasswordChar = ""

    End Sub
    Private Sub ViewBtn2_MouseLeave(sender As Object, e As EventArgs) Handles ViewBtn2.MouseLeave
        TxtPwd2.Properties.PasswordChar = "#"
    End Sub
    Private Sub ViewBtn2_MouseHover(sender As Object, e As EventArgs) Handles ViewBtn2.MouseHover
        TxtPwd2.Properties.PasswordChar = ""
    End Sub

    Private Sub TxtPwd1_EditValueChanged(sender As Object, e As EventArgs) Handles TxtPwd1.EditValueChanged
        DefaultPwd1 = TxtPwd1.Text

    End Sub
    Private Sub TxtPwd2_EditValueChanged(sender As Object, e As EventArgs) Handles TxtPwd2.EditValueChanged
        DefaultPwd2 = TxtPwd2.Text

    End Sub

    ''' <summary>
    ''' Writes the defaults first, then each node's passwords to the plant whose Id matches column
    ''' 0. If no plant matches, FindIndex gives -1, the indexer throws and the Catch reports it.
    ''' Anything written before that stays written, and SetSaved is skipped, so the page stays
    ''' dirty.
    ''' </summary>
    Public Sub SaveState() Implements InterfaceSettingsControl.SaveState
        Try
            Funzioni.ProjMan.myAudio.SetDefaultPwd2(TxtPwd1.Text)
            Funzioni.ProjMan.myAudio.SetDefaultPwd3(TxtPwd2.Text)
            For Each node As DevExpress.XtraTreeList.Nodes.TreeListNode In RackTreeList.Nodes
                Dim node_id As Integer = Integer.Parse(node.GetValue(0))
                Dim idx As Integer = Funzioni.ProjMan.get_plant_list().FindIndex(
                    Function(p As TORVEREX.plant.tPLANT) p.Id = node_id)
                Dim plant = Funzioni.ProjMan.get_plant_list()(idx)
                plant.SetPwd2(node.GetValue(2).ToString)
                plant.SetPwd3(node.GetValue(3).ToString)
                ' Stores the plant back at idx so the change lands in the list even if tPLANT is a
                ' value type.
                Funzioni.ProjMan.get_plant_list()(idx) = plant
            Next
            SetSaved()
        Catch ex As Exception
            LoggerHelper.LogError("An error occurred: " & ex.Message)
            FlyoutMessageHelper.Show("Error", "An error occurred while Setup: " & ex.Message,
                                         FlyoutMessageHelper.FlyoutMessageType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Only raises result with Cancel; it does not reload the tree or the text boxes.
    ''' </summary>
    Public Sub DiscardState() Implements InterfaceSettingsControl.DiscardState
        RaiseEvent result(DialogResult.Cancel)
    End Sub

    ''' <summary>
    ''' Copies the current defaults into every root node, then masks both columns with '#', the same
    ''' marker the EditValueChanged handlers use for a cell equal to a default.
    ''' </summary>
    Private Sub ApplyAllBtn_Click(sender As Object, e As EventArgs) Handles ApplyAllBtn.Click
        Try
            For Each node As DevExpress.XtraTreeList.Nodes.TreeListNode In RackTreeList.Nodes
                node.SetValue(2, TxtPwd1.Text)
                node.SetValue(3, TxtPwd2.Text)
            Next
            RepositoryItemTextEditPwd2.PasswordChar = "#"
            RepositoryItemTextEditPwd3.PasswordChar = "#"
        Catch ex As Exception
            LoggerHelper.LogError("An error occurred: " & ex.Message)
            FlyoutMessageHelper.Show("Error", "An error occurred while ApplyAllBtn: " & ex.Message,
                                         FlyoutMessageHelper.FlyoutMessageType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Shows every cell in both password columns while hovering. Leaving resets both columns to
    ''' '*', even columns that were showing '#'.
    ''' </summary>
    Private Sub ViewAllBtn_MouseHover(sender As Object, e As EventArgs) Handles ViewAllBtn.MouseHover
        RepositoryItemTextEditPwd2.PasswordChar = ""
        RepositoryItemTextEditPwd3.PasswordChar = ""
    End Sub

    Private Sub ViewAllBtn_MouseLeave(sender As Object, e As EventArgs) Handles ViewAllBtn.MouseLeave
        RepositoryItemTextEditPwd2.PasswordChar = "*"
        RepositoryItemTextEditPwd3.PasswordChar = "*"
    End Sub

    ''' <summary>
    ''' Shared by both columns and checks the proposed value, so an edit that would make exactly
    ''' five characters is cancelled. For example, typing a fifth digit onto "2222" is rejected.
    ''' </summary>
    Private Sub RepositoryItemTextEditPwd2_EditValueChanging(sender As Object, e As DevExpress.XtraEditors.Controls.ChangingEventArgs) Handles RepositoryItemTextEditPwd2.EditValueChanging,
        RepositoryItemTextEditPwd3.EditValueChanging
        If e.NewValue.ToString.Length = 5 Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' The mask is set on the repository item, so it changes for every cell of the column: '#' when
    ''' the edited cell equals DefaultPwd1, '*' otherwise.
    ''' </summary>
    Private Sub RepositoryItemTextEditPwd2_EditValueChanged(sender As Object, e As EventArgs) Handles RepositoryItemTextEditPwd2.EditValueChanged
        If (TryCast(sender, TextEdit).EditValue.ToString = DefaultPwd1) Then
            RepositoryItemTextEditPwd2.PasswordChar = "#"
        Else
            RepositoryItemTextEditPwd2.PasswordChar = "*"
        End If
    End Sub
    Private Sub RepositoryItemTextEditPwd3_EditValueChanged(sender As Object, e As EventArgs) Handles RepositoryItemTextEditPwd3.EditValueChanged
        If (TryCast(sender, TextEdit).EditValue.ToString = DefaultPwd2) Then
            RepositoryItemTextEditPwd3.PasswordChar = "#"
        Else
            RepositoryItemTextEditPwd3.PasswordChar = "*"
        End If
    End Sub

    ''' <summary>
    ''' Called at construction and on each Translator.CultureChanged; for the two groups only the
    ''' customization-form text is updated.
    ''' </summary>
    Public Sub Localize() Implements ILocalizable.Localize
        ApplyAllBtn.Text = "Apply all".Localize
        LayoutControlGroupDefaultPwd.CustomizationFormText = "System password".Localize
        LayoutControlItem2.Text = "Level 3".Localize
        LayoutControlItem1.Text = "Level 2".Localize
        LayoutControlGroupDetails.CustomizationFormText = "Details".Localize
        ViewAllBtn.Text = "View all".Localize
        TreeListColumnLevel1.Caption = "Password level 2".Localize
        TreeListColumnLevel2.Caption = "Password level 3".Localize
    End Sub

    ''' <summary>
    ''' Stops users from rearranging the layout at run time.
    ''' </summary>
    Private Sub PasswordConfig_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LayoutControl1.AllowCustomization = False
    End Sub
End Class
