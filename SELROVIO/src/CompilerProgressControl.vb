Imports TORVEREX

Public Class CompilerProgressControl
    Implements InterfaceSettingsControl

    Public Enum SplashScreenCommand
        SomeCommandId
    End Enum

    Private WithEvents _loopComp As LoopCompiler
    Private WithEvents _sendPlant As SendPlantToDevice
    Dim compileOnly As Boolean


    '------------------ GESTIONE EVENTI -------------------- 
    Public Event result(dr As DialogResult)

    'RICHIAMA L'EVENTO RESULT X COMUNICARE SVUOTA 
    Public Sub New()


        ' This call is required by the designer.
        InitializeComponent()


        ' Add any initialization after the InitializeComponent() call.
        LayoutControlGroupCheckDimension.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        ' The designer already sets List view; repeating it here keeps every log row a single
        ' icon-plus-text entry even if the designer setting changes.
        StatusListView.View = View.List

        ' Builds a second image list that copies three icons from ImageList1, each stored under
        ' the key made from its LogInfo value. AddLog and AddLogTrack set ImageKey from that same
        ' value, so a row shows an icon only when its value converts to one of these three keys.
        Dim iList As System.Windows.Forms.ImageList = New System.Windows.Forms.ImageList()
        iList.Images.Add(LogInfo.Errors, ImageList1.Images.Item(LogInfo.Errors))
        iList.Images.Add(LogInfo.ProcedureEnded, ImageList1.Images.Item(LogInfo.ProcedureEnded))
        iList.Images.Add(LogInfo.ProcedureDone, ImageList1.Images.Item(LogInfo.ProcedureDone))
        StatusListView.SmallImageList = iList
        ' Shrinks the copied icons to 16x16 so they fit the list rows.
        StatusListView.SmallImageList.ImageSize = New System.Drawing.Size(16, 16)
    End Sub

    ''' <summary>
    ''' Compiling always runs first and synchronously; sending starts only after compile() returns.
    ''' Cancellation is checked before each stage, so a cancel raised during compilation stops the
    ''' send.
    ''' </summary>
    Public Sub Setup(compOnly As Boolean)
        _loopComp = New LoopCompiler()
        If Not compOnly Then
            ' SendToPlant relies on _sendPlant, which only this method creates, and only when
            ' compOnly is False.
            _sendPlant = New SendPlantToDevice()
        End If

        ' Stored for compile_ended, which logs the final success message only in compile-only
        ' mode.
        Me.compileOnly = compOnly

        If Not DownloadCancellationManager.IsCancellationRequested Then
            If compOnly Then
                compile()
            Else
                compile()
                If Not DownloadCancellationManager.IsCancellationRequested Then
                    SendToPlant()
                Else
                    Return
                End If
            End If

            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Appends one row and scrolls it into view. DoEvents repaints the list and pumps messages
    ''' while the compiler is still running on this thread.
    ''' </summary>
    Public Sub AddLog(iconkey As LoggerHelper.Info, message As String)
        Dim Item As New ListViewItem(message)
        Item.ImageKey = iconkey
        StatusListView.Items.Add(Item)
        StatusListView.EnsureVisible(StatusListView.Items.Count - 1)
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Clear also removes the list's columns, not just its rows.
    ''' </summary>
    Public Sub CleanLog()
        StatusListView.Clear()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Looks through the keys of every entry in tastiere and stops at the first whose key_type is
    ''' ALM_LOOP_F0 or ALM_LOOP_F1. It returns False when tastiere is empty or no key matches.
    ''' </summary>
    Public Function CheckLoop(imp As plant.tPLANT) As Boolean
        Dim ret As Boolean = False
        For kI As Integer = 0 To imp.tastiere.Count - 1
            For Lp As Integer = 0 To imp.tastiere(kI).keys.Count - 1
                If imp.tastiere(kI).keys(Lp).get_key_type() = header.KeyType.ALM_LOOP_F0 Or imp.tastiere(kI).keys(Lp).get_key_type() = header.KeyType.ALM_LOOP_F1 Then
                    ret = True
                    Exit For
                End If
            Next
            If ret Then
                Exit For
            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' True exactly when tastiere has at least one entry.
    ''' </summary>
    Public Function HasKeyboard(imp As plant.tPLANT) As Boolean
        Dim ret As Boolean = False
        If imp.tastiere.Count > 0 Then
            ret = True
        End If
        Return ret
    End Function

    Private Sub compile()
        Application.DoEvents()
        _loopComp.compile()
    End Sub

    Public Sub SendToPlant()
        Application.DoEvents()
        If Not DownloadCancellationManager.IsCancellationRequested Then
            _sendPlant.Execute()
        End If
    End Sub

    ''' <summary>
    ''' Log messages from both the sender and the compiler's Increase event end up in the same list.
    ''' </summary>
    Private Sub updateLog(icon As LoggerHelper.Info, desc As String) Handles _sendPlant.AddLog, _loopComp.Increase
        Application.DoEvents()
        AddLog(icon, desc)
    End Sub

    'BARRE DI AVANZAMENTO-----------------------------------------------------------------
    Private Sub update_bar_PE(value As Integer) Handles _loopComp.UpdatePE
        Application.DoEvents()
        ' The value is shown against a fixed total of 1024. For example, value 512 sets Text to
        ' "512/1024" and appends the row "Execution pack 512/1024". Each update adds a new row,
        ' because the progress-bar group is hidden in the constructor.
        Dim percent As String = value.ToString() & "/" & 1024
        Text = percent
        AddLogTrack(LogInfo.ProcedureDone, "Execution pack".Localize(), percent.Localize())
    End Sub

    Private Sub update_bar_SRC(value As Integer) Handles _loopComp.UpdateSRC
        Application.DoEvents()
        ' Same as the execution pack, except the total is 2048.
        Dim percent As String = value.ToString() & "/" & 2048
        Text = percent
        AddLogTrack(LogInfo.ProcedureDone, "Event pack".Localize(), percent.Localize())
    End Sub


    Private Sub update_bar_ADDR(value As Integer) Handles _loopComp.UpdateADDR
        Application.DoEvents()
        Dim percent As String = value.ToString() & "/" & 1024
        Text = percent
        AddLogTrack(LogInfo.ProcedureDone, "Destination pack".Localize(), percent.Localize())
    End Sub

    Private Sub update_bar_DAB(value As Integer) Handles _loopComp.UpdateDAB
        Application.DoEvents()
        Dim percent As String = value.ToString() & "/" & 1024
        Text = percent
        AddLogTrack(LogInfo.ProcedureDone, "Address book".Localize(), percent.Localize())
    End Sub

    ''' <summary>
    ''' Works like AddLog, but joins a caption and a count with a space into one row.
    ''' </summary>
    Public Sub AddLogTrack(iconkey As LogInfo, message As String, percent As String)
        Dim totalString As String = message + " " + percent
        Dim Item As New ListViewItem(totalString)
        Item.ImageKey = iconkey
        StatusListView.Items.Add(Item)
        StatusListView.EnsureVisible(StatusListView.Items.Count - 1)
        Application.DoEvents()
    End Sub

    'FUNZIONE CHE MI REINDIRIZZA IL SUCCESSO DELLA COMPILAIZONE COME LOG
    Private Sub compilePlantStatus(status As Boolean, plantName As String) Handles _loopComp.PlantCompileDone
        ' Reports the result for a single plant. On failure it writes two error rows but raises
        ' only one alert.
        If status = True Then
            AddLog(LogInfo.ProcedureEnded, plantName + " : " + "Successfully compiled!".Localize())
            AlertHelper.Show("success", plantName + " : " + "Successfully compiled!".Localize(), True, False)
            Application.DoEvents()
        Else
            AddLog(LogInfo.Errors, plantName + " " + "contains errors! Impossible to continue.".Localize())
            AddLog(LogInfo.Errors, "Stop project compiling".Localize())
            AlertHelper.Show("Error", plantName + " " + "contains errors! Impossible to continue.".Localize(), True, False)
        End If
    End Sub

    'FUNZIONE CHE MI REINDIRIZZA IL SUCCESSO DELLA COMPILAIZONE COME LOG
    Private Sub compile_ended(success As Boolean) Handles _loopComp.Done
        ' When the compile succeeds and a send will follow, nothing is logged here; the sender's
        ' own log rows report that stage.
        If success Then

            If compileOnly Then
                AddLog(LogInfo.ProcedureEnded, "Successfully compiled!".Localize())
                AlertHelper.Show("success", "Successfully compiled!".Localize(), True, False)
            End If
        Else
            AddLog(LogInfo.Errors, "The project contains errors! Impossible to continue.".Localize())
            AlertHelper.Show("Error", "The project contains errors! Impossible to continue.".Localize(), True, False)
        End If
    End Sub

    Private Sub compile_ended(message As String) Handles _loopComp.DoneWitherror
        ' A Nothing message falls back to the generic project-error text, so the user always sees
        ' some error.
        If message IsNot Nothing Then
            AddLog(LogInfo.Errors, message.Localize())
            AlertHelper.Show("Error", message.Localize(), True, False)
        Else
            AddLog(LogInfo.Errors, "The project contains errors! Impossible to continue.".Localize())
            AlertHelper.Show("Error", "The project contains errors! Impossible to continue.".Localize(), True, False)
        End If
    End Sub

    'FUNZIONE CHE CONFRONTA DUE ARRAY PER CAPIRE SE SONO UGUALI O NO
    Public Function TSTeq(ar1 As Array, ar2 As Array) As Boolean
        ' Arrays of different lengths are unequal, and two empty arrays are equal. Elements are
        ' compared pairwise with <>, and the first difference returns False.
        If ar1.Length <> ar2.Length Then Return False
        For i As Integer = 0 To ar1.Length - 1
            If ar1(i) <> ar2(i) Then
                Return False
            End If
        Next i
        Return True
    End Function

    ''' <summary>
    ''' SaveState and DiscardState both raise Cancel, so the host gets the same result whichever way
    ''' the panel is left.
    ''' </summary>
    Public Sub SaveState() Implements InterfaceSettingsControl.SaveState
        RaiseEvent result(DialogResult.Cancel)
    End Sub

    Public Sub DiscardState() Implements InterfaceSettingsControl.DiscardState
        RaiseEvent result(DialogResult.Cancel)
    End Sub


    Private Sub CompilerProgressControl_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Stops users from rearranging the layout at run time.
        LayoutControl1.AllowCustomization = False
    End Sub
End Class
