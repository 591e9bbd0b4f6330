''' <summary>
''' Shows the license serial and an installation code as read-only, accepts an activation code, and
''' completes offline activation. On load it stores HardwareHelper.readTimestamp in
''' instance.license.time before calling instance.buildInstalaltionCode. Next becomes enabled only
''' when a 16-character code passes instance.checkActivationCode. Next then runs
''' instance.offLineActivation and goes to WizardFinishSuccess for an UNLIMITED demo period, or to
''' WizardDemoPeriod otherwise.
''' </summary>
Public Class WizardOffLineActivation

    Private Sub WizardOffLineActivation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.ImageButtonNext.Enabled = False
        Me.TextBoxSerial.RO = True
        Me.TextBoxSerial.Serial = instance.license.serial

        'reperisce il timestamp
        instance.license.time = HardwareHelper.readTimestamp()

        'costruisce il codice di installazione
        Dim installationCode As String = instance.buildInstalaltionCode()

        'visualizza il codice di installazione
        Me.TextBoxInstallationCode.RO = True
        Me.TextBoxInstallationCode.Serial = installationCode


    End Sub

    ''' <summary>
    ''' Close returns to the online activation step, found by its type name, and does not close the
    ''' wizard.
    ''' </summary>
    Private Sub ImageButtonClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageButtonClose.Click
        'torna indietro
        onBackToStep(e, System.Type.GetType("it.talderel.licensing.WizardOnlineActivation"))
    End Sub

    Private Sub ImageButtonNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageButtonNext.Click
        'effettua l'attivazione offline

        instance.offLineActivation()

        'passa allo step successivo
        If instance.license.demoPeriod = License.LicenseDemoPeriod.UNLIMITED Then
            Dim wizard As New WizardFinishSuccess
            OnNextStep(e, wizard)
        Else
            Dim wizard As New WizardDemoPeriod
            OnNextStep(e, wizard)
        End If


    End Sub

    Private Sub TextBoxActivationCode_SerialChange(ByVal sender As TextBoxSerialUC, ByVal activationCode As String) Handles TextBoxActivationCode.SerialChange
        ' Only codes of exactly 16 characters are checked.
        If activationCode.Length = 16 Then

            'controlla se il codice è quello corretto
            Dim res As Boolean = instance.checkActivationCode(activationCode)
            Me.ImageButtonNext.Enabled = res

            If res Then
                ' Only an accepted code is stored on the license.
                instance.license.activationCode = activationCode
            End If

        End If

    End Sub
End Class
