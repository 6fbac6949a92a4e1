Imports TORVEREX

Public Class NotebookControl
    Implements ILocalizable
    Public Delegate Sub SaveClickedEventHandler(notes As String)
    ''' <summary>
    ''' Raised by OK with the memo text as it is at the moment of the click; the control itself
    ''' neither clears nor stores it.
    ''' </summary>
    Public Event SaveClicked As SaveClickedEventHandler

    Public Delegate Sub DiscardClickedEventHandler()
    Public Event DiscardClicked As DiscardClickedEventHandler

    ''' <summary>
    ''' Fires on every memo change, including changes made through the NotesText setter, not only
    ''' typing.
    ''' </summary>
    Public Event NotesTextChanged As EventHandler
    Public Delegate Sub ClearClickedEventHandler()
    Public Event ClearClicked As ClearClickedEventHandler

    Public Property NotesText As String
        Get
            Return memo.Text
        End Get
        Set(value As String)
            memo.Text = value
        End Set
    End Property

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AddHandler memo.TextChanged, AddressOf Memo_TextChanged

        AddHandler OKButton.Click, AddressOf On_Ok_clcik
        AddHandler CancelButton.Click, AddressOf On_Cancel_clcik
        ' Replaces the designer's OK and Cancel widths (63 and 74) after InitializeComponent has
        ' run.
        OKButton.Size = New Size(65, 27)
        CancelButton.Size = New Size(49, 27)
        AddHandler clearButton.Click, AddressOf On_clear_clcik
        ' Labels the buttons for the current culture right away, before any CultureChanged event
        ' arrives.
        Localize()
        AddHandler Translator.CultureChanged, AddressOf OnCultureChanged
        AddHandler Me.Disposed, AddressOf OnControlDisposed
    End Sub

    Private Sub OnControlDisposed(sender As Object, e As EventArgs)
        RemoveHandler Translator.CultureChanged, AddressOf OnCultureChanged
    End Sub

    Private Sub OnCultureChanged()
        Localize()
    End Sub

    Private Sub On_clear_clcik(sender As Object, e As EventArgs)
        ' Only notifies the host; the memo is not emptied here, so the host must clear it, for
        ' example by setting NotesText.
        RaiseEvent ClearClicked()
    End Sub

    Private Sub On_Cancel_clcik(sender As Object, e As EventArgs)
        RaiseEvent DiscardClicked()
    End Sub

    Private Sub On_Ok_clcik(sender As Object, e As EventArgs)
        RaiseEvent SaveClicked(memo.Text)
    End Sub

    Private Sub Memo_TextChanged(sender As Object, e As EventArgs)
        RaiseEvent NotesTextChanged(Me, EventArgs.Empty)
    End Sub

    Public Sub Localize() Implements ILocalizable.Localize
        OKButton.Text = "Ok".Localize
        CancelButton.Text = "Cancel".Localize
        ' Replaces the designer's "Clear all" label with the localized "Clear".
        clearButton.Text = "Clear".Localize
    End Sub
End Class
