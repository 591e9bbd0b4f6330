''' <summary>
''' Offline deactivation step. Load shows the license serial and an installation code built by
''' LicenseManager, and keeps Next disabled until a valid deactivation code is typed. Next
''' deactivates offline with the shown serial and moves to the success step, while Close returns to
''' the online step.
''' </summary>
Public Class WizardOfflineDeativate

    Private Sub WizardOfflineDeativate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TextBoxSerial.Serial = LicenseManager.instance.license.serial
        TextBoxInstallationCode.Serial = LicenseManager.instance.buildInstalaltionCode
        ImageButtonNext.Enabled = False

    End Sub

    Private Sub ImageButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageButtonClose.Click
        Me.onBackToStep(e, Type.GetType("it.talderel.licensing.WizardOnlineDeactivate"))
    End Sub


    Private Sub TextBoxDeactivationCode_SerialChange(ByVal sender As it.talderel.licensing.TextBoxSerialUC, ByVal deactivationCode As String) Handles TextBoxDeactivationCode.SerialChange
        ' Only a full 16-character code is checked; for example, 15 characters disables Next
        ' without calling checkDeactivationCode.
        If deactivationCode.Length = 16 Then
            ImageButtonNext.Enabled = LicenseManager.instance.checkDeactivationCode(deactivationCode)
        Else
            ImageButtonNext.Enabled = False
        End If
    End Sub

    Private Sub ImageButtonNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageButtonNext.Click
        LicenseManager.instance.offlineDeactivation(TextBoxSerial.Serial)
        Me.OnNextStep(e, New WizardDeactivationFinidhsSuccess())

    End Sub
End Class
