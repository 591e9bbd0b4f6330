''' <summary>
''' Wizard step whose close button closes formMain and whose other button passes a new
''' WizardOnlineDeactivate step to the inherited OnNextStep to move forward.
''' </summary>
Public Class WizardDeactivateIntro
    Inherits WizardBase

    Private Sub ImageButtonClose_Click(sender As System.Object, e As System.EventArgs) Handles ImageButtonClose.Click
        formMain.Close()
    End Sub

    Private Sub ImageButton1_Click(sender As System.Object, e As System.EventArgs) Handles ImageButton1.Click
        Dim wizard As New WizardOnlineDeactivate
        Me.OnNextStep(e, wizard)
    End Sub
End Class
