' Base for wizard pages, which do not switch pages themselves. A page raises NextStep with a ready
' panel, or BackToStep with a page type, and the host handling these events does the switching.
' formMain gives pages the main form so they can close it.
Imports System
Imports System.Windows.Forms

Public Class WizardBase

    Public Sub New()
        MyBase.New()
        ' Pages keep their designed pixel layout, and double buffering cuts flicker.
        Me.AutoScaleMode = Windows.Forms.AutoScaleMode.None
        Me.DoubleBuffered = True
    End Sub

    Private _formMain As FormMain

    Public Property formMain() As FormMain
        Get
            Return _formMain
        End Get
        Set(ByVal value As FormMain)
            _formMain = value
        End Set
    End Property

    Public Event NextStep(ByVal sender As Object, ByVal e As EventArgs, ByRef nextPanel As WizardBase)
    Public Event BackToStep(sender As Object, ByVal e As System.EventArgs, ByVal type As Type)

    Public Sub OnNextStep(ByVal e As System.EventArgs, ByVal nextPanel As WizardBase)
        RaiseEvent NextStep(Me, e, nextPanel)
    End Sub

    Public Sub onBackToStep(ByVal e As EventArgs, ByVal type As Type)
        RaiseEvent BackToStep(Me, e, type)
    End Sub
End Class
