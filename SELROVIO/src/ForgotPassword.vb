Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.LabelControl
Imports Microsoft.VisualBasic.Devices
Imports TORVEREX
Imports TORVEREX.ComponentIntegrator
Imports TORVEREX.Funzioni
Imports TORVEREX.ObjectListDataLayerClass

''' <summary>
''' Lets the user enter a new password for a project file, showing a hint while they type and saving
''' it on OK or Enter. OK_Click calls updatePasswordXml, which checks the text again with
''' ValidatePWD and NDIGITS, opens the raw project XML at info_progetto, replaces the PWD node with
''' the encPWD result, writes the XML as ASCII, and overwrites the same path with the output of
''' DesCipher.Cripta. The host learns the outcome only through NotifyResult: 1 means saved, and 2 means
''' failed or cancelled.
''' </summary>
Public Class ForgotPassword
    Implements TORVEREX.ILocalizable


    Public info_progetto As String
    Dim _password As String

    Public plantId As Integer
    Public Result As Boolean

    Private _tempPath As String
    ''' <summary>
    ''' Minimum length passed to ValidatePWD. The hint text in PasswordTextBox_TextChanged states 5,
    ''' so change both together.
    ''' </summary>
    Private Const NDIGITS As Integer = 5

    Sub New(Info_progetto As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Localize()
        ' Localize has already run once, and it runs again on every culture change, so the
        ' captions follow the current language.
        AddHandler Translator.CultureChanged, AddressOf OnCultureChanged
        AddHandler Me.Disposed, Sub(s, e) RemoveHandler Translator.CultureChanged, AddressOf OnCultureChanged

        Me.info_progetto = Info_progetto
    End Sub

    Private Sub OnCultureChanged()
        Localize()
    End Sub

    Private Function updatePasswordXml() As Boolean
        ' Validation runs again here because Enter or OK works even while the hint shows the
        ' password as invalid. Returning False makes OK_Click raise NotifyResult(2).
        If Not ValidatePWD(PasswordTextBox.Text, NDIGITS) Then
            AlertHelper.Show(TranslationExtensions.Localize("Warning"), TranslationExtensions.Localize("Password invalid, please enter a valid password"), True, False)
            PasswordTextBox.Focus()
            Return False
        End If

        Try
            ' Carica il file XML originale
            Dim xmlDoc = ProjMan.open_raw_project(info_progetto)
            ' Seleziona il nodo da modificare
            Dim pwdNode = xmlDoc("BPLOOPAUDIOPROJ")("Informations").SelectSingleNode("PWD")

            ' A missing PWD node is thrown so that it ends in the same catch as load and write
            ' errors, and the function returns False.
            If pwdNode Is Nothing Then
                Throw New Exception("PWD node not found in project XML.")
            End If
            pwdNode.InnerText = encPWD(PasswordTextBox.Text)

            Dim stream As New System.IO.MemoryStream()
            ' ASCII is used for both writing and the string conversion, so characters outside
            ' ASCII do not survive into the saved file.
            Dim writer As New System.Xml.XmlTextWriter(stream, System.Text.Encoding.ASCII)
            writer.Formatting = System.Xml.Formatting.Indented
            writer.Indentation = 2
            xmlDoc.Save(writer)
            writer.Flush()
            writer.Close()

            ' Converti in stringa in memoria
            Dim xmlString As String = System.Text.Encoding.ASCII.GetString(stream.ToArray())

            ' Salva la stringa criptata su disco
            System.IO.File.WriteAllBytes(info_progetto, DesCipher.Cripta(CRIPTO_KEY, xmlString))

            Return True
        Catch ex As Exception
            ' Every error is swallowed. The caller sees only False, and the host receives 2, the
            ' same code Cancel sends.
            Return False
        End Try
    End Function

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        If updatePasswordXml() Then
            ' On failure the panel stays visible, unlike Cancel, so the user can retry.
            RaiseEvent NotifyResult(1)
        Else
            RaiseEvent NotifyResult(2)
        End If

    End Sub

    Private Sub Cancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Result = False
        RaiseEvent NotifyResult(2)
        Me.Visible = False
    End Sub

    Public Event NotifyResult(result As Integer)

    Public Event RackLoginResult(success As Boolean)

    Public Event LockedRackLoginResult(success As Boolean)


    ''' <summary>
    ''' While the pointer rests on SimpleButton1 the password is shown. MouseLeave masks it again
    ''' with '*'.
    ''' </summary>
    Private Sub SimpleButton1_MouseHover(sender As Object, e As EventArgs) Handles SimpleButton1.MouseHover
        PasswordTextBox.PasswordChar = ""
    End Sub

    Private Sub SimpleButton1_MouseLeave(sender As Object, e As EventArgs) Handles SimpleButton1.MouseLeave
        PasswordTextBox.PasswordChar = "*"
    End Sub

    Public Sub Localize() Implements ILocalizable.Localize
        btnCancel.Text = TranslationExtensions.Localize("Cancel")
        btnOk.Text = TranslationExtensions.Localize("OK")
        PasswordTextBoxitem.Text = TranslationExtensions.Localize("New Password")
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, keyData As System.Windows.Forms.Keys) As Boolean

        ' Enter pressed anywhere in the panel, even on Cancel, runs OK. Returning True keeps the
        ' key from reaching the focused control.
        If keyData = Keys.Enter Then
            btnOk.PerformClick()
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub Login_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        PWD_CFGLayoutControl1ConvertedLayout.AllowCustomization = False
    End Sub

    Private Sub PasswordTextBox_TextChanged(sender As Object, e As EventArgs) Handles PasswordTextBox.TextChanged
        ' Empty text collapses the hint row with LayoutVisibility.Never. The message set below
        ' stays hidden until text is typed again.
        If PasswordTextBox.Text = "" Then
            PasswordTextBox.UseSystemPasswordChar = False

            lblPwdHint.Text = ""
            lblPwdHint.Visible = False
            LayoutControlItem5.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        Else
            lblPwdHint.Visible = True
            LayoutControlItem5.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        End If
        Dim password As String = PasswordTextBox.Text

        ' Red is the default colour. Only a passing ValidatePWD switches the hint to green.
        lblPwdHint.ForeColor = Color.Red

        If ValidatePWD(password, NDIGITS) Then
            lblPwdHint.Text = "✔ Password is valid!"
            lblPwdHint.ForeColor = Color.Green
        Else
            lblPwdHint.Text = "❌ Password must be at least 5 characters and alphanumeric."
        End If
    End Sub


End Class
