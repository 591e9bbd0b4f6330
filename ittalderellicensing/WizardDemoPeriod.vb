' Shows the demo end date and the days left, read from LicenseManager's current license. When the
' demo has run out, it switches to the expired background and shows a button that opens
' WizardInsertSerial for a new serial.
Imports System
Imports System.ComponentModel
Imports System.Windows.Forms

Public Class WizardDemoPeriod


    Private Sub WizardDemoPeriod_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If LicenseManager.instance.license.demoPeriod = License.LicenseDemoPeriod.UNLIMITED Then
            MessageBox.Show("Errore nel controllo della licenza")

            formMain.Close()
        End If

        Dim remainingTime As Integer
        Dim endDate As Date = LicenseManager.instance.license.demoEndDate
        Dim currentDate As Date = Date.Now

        ' TimeSpan.Days counts whole days only, so part of a day is dropped.
        remainingTime = endDate.Subtract(LicenseManager.instance.license.demoLastStartDate).Days

        If LicenseManager.instance.isDemoPeriodElapsed() = True Then
            ImageButtonNewLicense.Visible = True

            Me.BackgroundImage = My.Resources.Resources.SFONDO_LICENZA_PERIODO_SCADUTO
            remainingTime = 0
        Else
            ImageButtonNewLicense.Visible = False
            ' Adding one counts the current day as remaining: an end three whole days after the
            ' last start shows 4.
            remainingTime += 1
            If (remainingTime <= 0) Then
                remainingTime = 0
            End If
        End If

        LabelPeriod.Text = LicenseManager.instance.license.demoEndDate.ToString("dd/MM/yyyy")
        LabelDays.Text = remainingTime.ToString()
    End Sub

    Private Sub ImageButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageButtonClose.Click
        formMain.Close()
    End Sub

    Private Sub ImageButtonNewLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageButtonNewLicense.Click
        Me.OnNextStep(e, New WizardInsertSerial())
    End Sub
End Class
