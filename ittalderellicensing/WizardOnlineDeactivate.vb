''' <summary>
''' Online deactivation step that first checks connectivity on a background worker and, if online,
''' runs the license manager's online deactivation on a second worker. Load creates the
''' NoConnectionFound panel once, and it is overlaid whenever the check fails. Its events lead back
''' to testConnection, to the offline step, or to closing the main form. Results pass from DoWork to
''' RunWorkerCompleted through the connectivity and deactivationMessage fields, which are read only
''' after each worker finishes.
''' </summary>
Public Class WizardOnlineDeactivate
    Private WithEvents bgw As System.ComponentModel.BackgroundWorker
    Private deactivationMessage As ServerReply
    Private WithEvents bgwCheckNet As System.ComponentModel.BackgroundWorker
    Private connectivity As Boolean
    Private WithEvents nof As NoConnectionFound

    Private Sub WizardOnlineDeactivate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        nof = New NoConnectionFound()
        AddHandler nof.Retry, AddressOf testConnection
        AddHandler nof.DoOffline, AddressOf doOffLineDeactivation
        AddHandler nof.ButtonClose, AddressOf closeForm
        testConnection(Nothing, Nothing)

    End Sub

    Private Sub closeForm(ByVal sender As Object, ByVal e As EventArgs)
        formMain.Close()
    End Sub
    Private Sub doOffLineDeactivation(ByVal sender As Object, ByVal e As EventArgs)
        Dim wOff As New it.talderel.licensing.WizardOfflineDeativate

        Me.OnNextStep(e, wOff)
    End Sub

    Private Sub testConnection(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Each check resets the flag and hides the panel first. A new worker is created per run,
        ' and because the field is WithEvents, its handlers attach on assignment.
        connectivity = False
        Me.Controls.Remove(nof)
        bgwCheckNet = New System.ComponentModel.BackgroundWorker()
        bgwCheckNet.RunWorkerAsync()

    End Sub

    Private Sub bgwCheckNet_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwCheckNet.DoWork
        ' Runs off the UI thread, so only the flag is set here; controls are changed in
        ' RunWorkerCompleted.
        connectivity = Utils.IsConnectionAvailable
    End Sub

    Private Sub bgwCheckNet_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwCheckNet.RunWorkerCompleted
        If connectivity Then
            Me.onlineDeactivation()
        Else
            Controls.Add(nof)
            nof.BringToFront()
        End If
    End Sub

    Private Sub ButtonRetry_Click(sender As Object, e As EventArgs)
        testConnection(Nothing, Nothing)
    End Sub

    Private Sub onlineDeactivation()
        bgw = New System.ComponentModel.BackgroundWorker()
        bgw.RunWorkerAsync()
    End Sub

    Private Sub bgw_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgw.DoWork
        deactivationMessage = LicenseManager.instance.onlineDeactivation
    End Sub

    Private Sub bgw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgw.RunWorkerCompleted

        ' The reply's action picks the path. With rollback, the message is shown as an error
        ' overlay, and nothing appears if it is empty. With next, the step moves to success; any
        ' other action alerts and returns to the intro step.
        If deactivationMessage.action = "rollback" Then
            If deactivationMessage.message <> String.Empty Then
                Dim messageOK As New WizardMessageError()
                messageOK.message = deactivationMessage.message
                Me.Controls.Add(messageOK)
                messageOK.BringToFront()
                ' Closing the error overlay returns to the intro step through messageOk_click.
                AddHandler messageOK.ImageButtonClose.Click, AddressOf messageOk_click
            End If
        ElseIf deactivationMessage.action = "next" Then
            Me.OnNextStep(e, New WizardDeactivationFinidhsSuccess())
        Else
            MessageBox.Show("Azione non riconosciuta")
            Me.onBackToStep(e, Type.GetType("it.talderel.licensing.WizardDeactivateIntro"))
        End If

    End Sub

    Private Sub messageOk_click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.onBackToStep(e, Type.GetType("it.talderel.licensing.WizardDeactivateIntro"))
    End Sub

    Private Sub WizardOnlineDeactivate_Click(sender As Object, e As EventArgs) Handles Me.Click

    End Sub
End Class
