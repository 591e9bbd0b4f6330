' Last wizard page, whose close button closes the main form.
Imports System
Imports System.Windows.Forms

Public Class WizardFinishSuccess

    Private Sub ImageButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageButtonClose.Click
        formMain.Close()
    End Sub
End Class
