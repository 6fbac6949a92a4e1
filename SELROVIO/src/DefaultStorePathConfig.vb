Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports TORVEREX
Imports System.Windows.Forms
Imports AlroRia.SkinManager

Public Class DefaultStorePathConfig
    Inherits XtraUserControl
    Implements ILocalizable

    ' --- NUOVO EVENTO PUBBLICO PER NOTIFICARE IL CONTROLLER ---
    Public Event SaveClicked As EventHandler
    Public Event DiscardClicked As EventHandler

    ''' <summary>
    ''' The current path is read once, here, so CurrentPath is not refreshed by later saves unless
    ''' the host rebuilds or updates the control.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Popola il controllo con il percorso corrente
        CurrentPath.Text = GetCurrentPath()

        ' Until a folder is picked, SelectedPath returns this prompt text, because the designer
        ' disables typing in NewPath and only the folder dialog replaces it.
        NewPath.Text = "Choose a new path:"
        ' Collega i pulsanti ai nuovi gestori
        AddHandler btnSave.Click, AddressOf OnSaveClicked
        AddHandler btnDiscard.Click, AddressOf OnDiscardClicked

        ' These sizes override the designer's 64x27 for both buttons.
        btnSave.Size = New System.Drawing.Size(65, 27)
        btnDiscard.Size = New System.Drawing.Size(49, 27)

        ' --- LOCALIZZAZIONE ---
        Me.Localize()
        ' Captions are rebuilt through Localize each time the translator reports a culture change.
        AddHandler Translator.CultureChanged, AddressOf OnCultureChanged
        AddHandler Me.Disposed, Sub(s, e) RemoveHandler Translator.CultureChanged, AddressOf OnCultureChanged

    End Sub

    Private Sub OnCultureChanged()
        Localize()
    End Sub

    ''' <summary>
    ''' This is the value the host reads when handling SaveClicked.
    ''' </summary>
    Public ReadOnly Property SelectedPath As String
        Get
            Return NewPath.Text
        End Get
    End Property

    Private Function GetCurrentPath() As String
        Return SettingsManager.getDEFAULT_STORE_PATH()
    End Function

    ''' <summary>
    ''' If the dialog is cancelled, NewPath keeps its earlier text.
    ''' </summary>
    Private Sub ButtonEdit1_ButtonClick(sender As Object, e As ButtonPressedEventArgs) Handles NewPath.ButtonClick

        Dim folderBrowserDialog As New FolderBrowserDialog()
        folderBrowserDialog.Description = TranslationExtensions.Localize("Select new default store path")

        ' Mostra il dialogo e verifica se l'utente ha fatto clic su OK
        Dim result As DialogResult = folderBrowserDialog.ShowDialog()
        If result = DialogResult.OK Then
            ' Imposta il percorso selezionato solo nella casella NewPath
            Me.NewPath.Text = folderBrowserDialog.SelectedPath
        End If

    End Sub

    ''' <summary>
    ''' Clicks are only forwarded, with this control as sender, so the host does the actual saving.
    ''' </summary>
    Private Sub OnSaveClicked(sender As Object, e As EventArgs)
        RaiseEvent SaveClicked(Me, EventArgs.Empty)
    End Sub

    Private Sub OnDiscardClicked(sender As Object, e As EventArgs)
        RaiseEvent DiscardClicked(Me, EventArgs.Empty)
    End Sub

    Public Sub Localize() Implements ILocalizable.Localize
        layoutControlItemQuantity.Text = TranslationExtensions.Localize("Current Path:")
        layoutControlItemRackSelection.Text = TranslationExtensions.Localize("Select new default Path:")
        ' The save button's caption is translated from "Apply", replacing the designer's "Save".
        btnSave.Text = TranslationExtensions.Localize("Apply")
        btnDiscard.Text = TranslationExtensions.Localize("Discard")
    End Sub
End Class
