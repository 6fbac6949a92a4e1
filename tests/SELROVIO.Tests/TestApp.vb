''' <summary>
''' Starts the program's main window in this process, as My.MyApplication does, over a new empty
''' store folder, and reaches its handlers and fields as the user's clicks do.
''' </summary>
Public Module TestApp
    Public Function Start(Optional edition As AppConfiguration.SoftwareTypeEnum = AppConfiguration.SoftwareTypeEnum.Blueprint) As MainPage
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        AppConfiguration.SetSoftwareType(edition)
        TestStore.Create()
        Funzioni.ProjMan = New project()
        Dim main As New MainPage()
        Dialogs.Run(Sub() main.Show())
        Return main
    End Function

    ''' <summary>Runs a handler of the form or control as its event does.</summary>
    Public Sub Raise(target As Object, handler As String, Optional e As EventArgs = Nothing)
        Dim m = target.GetType().GetMethod(handler, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic)
        Try
            m.Invoke(target, {target, If(e, EventArgs.Empty)})
        Catch ex As Reflection.TargetInvocationException
            Throw ex.InnerException
        End Try
    End Sub

    ''' <summary>
    ''' Reads a field of the form or control, such as the control shown in the main area (a
    ''' WithEvents field is a property).
    ''' </summary>
    Public Function Field(Of T)(target As Object, name As String) As T
        Const all = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic
        Dim p = target.GetType().GetProperty(name, all)
        Return CType(If(p IsNot Nothing, p.GetValue(target), target.GetType().GetField(name, all).GetValue(target)), T)
    End Function

    ''' <summary>New project, filled and applied as the user does, with its first rack.</summary>
    Public Function NewProject(main As MainPage, name As String, Optional password As String = "12345") As List(Of String)
        Return Dialogs.Run(
            Sub()
                Raise(main, "btnNew_Click")
                Dim form = Field(Of NewProject)(main, "_currentControl")
                Field(Of Control)(form, "PROJNAME").Text = name
                Field(Of Control)(form, "PROJPWD").Text = password
                Field(Of DevExpress.XtraEditors.ComboBoxEdit)(form, "FirmwareVersion").SelectedIndex = 0
                Raise(main, "btnSaveSettings_Click")
            End Sub)
    End Function
End Module
