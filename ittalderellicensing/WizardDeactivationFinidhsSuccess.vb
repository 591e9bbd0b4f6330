''' <summary>
''' Wizard step whose only behaviour is closing formMain from its close button.
''' </summary>
Public Class WizardDeactivationFinidhsSuccess
    Inherits WizardBase

    Private Sub ImageButtonClose_Click(sender As System.Object, e As System.EventArgs) Handles ImageButtonClose.Click
        formMain.Close()
    End Sub
End Class
