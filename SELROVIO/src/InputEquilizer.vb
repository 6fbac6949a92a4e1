Imports TORVEREX
Imports TORVEREX.Types
Imports DevExpress.XtraLayout
Public Class InputEquilizer
    Public Sub New()
        InitializeComponent()
    End Sub
    Public Event NotifyResize As Action(Of Integer)

    ''' <summary>
    ''' Loads the aux, aux2 and kbd settings of the device record into the three rows, top to
    ''' bottom, labelling each row with its input name.
    ''' </summary>
    Friend Sub Setup(meSLU As SluDevice.SluRecord)
        EqualizerAux1.Setup(meSLU.AuxAudio.vol, meSLU.AuxAudio.bass, meSLU.AuxAudio.mid, meSLU.AuxAudio.treb, "AUX 1", 15)
        EqualizerAux2.Setup(meSLU.SecondAuxAudio.vol, meSLU.SecondAuxAudio.bass, meSLU.SecondAuxAudio.mid, meSLU.SecondAuxAudio.treb, "AUX 2", 15)
        EqualizerKbd.Setup(meSLU.KeyboardAudio.vol, meSLU.KeyboardAudio.bass, meSLU.KeyboardAudio.mid, meSLU.KeyboardAudio.treb, "KBD", 15)
    End Sub
    Friend Property Expanded As Boolean
        Get
            Return Root.Expanded
        End Get
        Set(value As Boolean)
            ' Returning early when the state is unchanged avoids a needless layout pass.
            If Root.Expanded = value Then Exit Property
            Root.Expanded = value
            ' Suspending and then resuming layout forces the control to lay itself out again after
            ' the group collapses or expands.
            Me.SuspendLayout()
            Me.ResumeLayout()
        End Set
    End Property
    ''' <summary>
    ''' Index 0 reads AUX 1, 1 reads AUX 2 and 2 reads KBD; any other index returns audioBUS's
    ''' default value.
    ''' </summary>
    Friend Function Value(v As Integer) As audioBUS
        Dim RetVal As audioBUS
        Select Case v
            Case 0
                RetVal = EqualizerAux1.getEQ()
            Case 1
                RetVal = EqualizerAux2.getEQ()
            Case 2
                RetVal = EqualizerKbd.getEQ()
        End Select
        Return RetVal
    End Function
    Private Sub Root_Shown(sender As Object, e As EventArgs) Handles Root.Shown
    End Sub
    Private Sub Root_Hidden(sender As Object, e As EventArgs) Handles Root.Hidden
    End Sub

    Private Sub InputEquilizer_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Stops users from rearranging the layout at run time.
        LayoutControl1.AllowCustomization = False
    End Sub
End Class
