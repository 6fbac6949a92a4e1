' Stand-in for DevExpress.XtraBars.FluentDesignSystem of the DevExpress WinForms suite: a plain form
' with a title strip docked at its top.
Imports System.ComponentModel

Namespace DevExpress.XtraBars.FluentDesignSystem

    Public Class FluentDesignForm
        Inherits DevExpress.XtraEditors.XtraForm

        Public Property FluentDesignFormControl As FluentDesignFormControl
        ''' <summary>
        ''' NavigationControl is only stored and the form never docks or sizes the accordion, unlike
        ''' DevExpress, where the form lays it out as its navigation pane.
        ''' </summary>
        Public Property NavigationControl As DevExpress.XtraBars.Navigation.AccordionControl
        Public Property ShowText As Boolean = True
    End Class

    ''' <summary>Title strip docked at the top of its form; shows the form's caption when ShowText is on.</summary>
    Public Class FluentDesignFormControl
        Inherits Control
        Implements ISupportInitialize

        Private _form As FluentDesignForm

        Public Sub New()
            Dock = DockStyle.Top
            Height = 37
        End Sub

        Public Property Manager As FluentFormDefaultManager

        Public Property FluentDesignForm As FluentDesignForm
            Get
                Return _form
            End Get
            Set(value As FluentDesignForm)
                _form = value
                If value IsNot Nothing Then AddHandler value.TextChanged, Sub() Invalidate()
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If _form IsNot Nothing AndAlso _form.ShowText Then TextRenderer.DrawText(e.Graphics, _form.Text, Font, ClientRectangle, ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.HorizontalCenter)
        End Sub
    End Class

    Public Class FluentFormDefaultManager
        Inherits Component
        Implements ISupportInitialize

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Property Form As Form
        Public Property DockingEnabled As Boolean = True
        Public Property CloseButtonAffectAllTabs As Boolean = True

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
