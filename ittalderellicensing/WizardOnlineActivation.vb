''' <summary>
''' Checks for internet access on a background worker, then runs online license activation on a
''' second worker and moves the wizard to a page chosen from the server reply. With no connection,
''' it shows the NoConnectionFound panel, whose Retry, DoOffline and ButtonClose events restart the
''' check, switch to offline activation or close the main form. A rollback reply shows an error
''' panel whose close button clears the license and returns to serial entry. The connectivity and
''' activationMessage fields are written in each worker's DoWork and read in the matching completion
''' handler on the UI thread.
''' </summary>
Public Class WizardOnlineActivation

    Private WithEvents bgwActivate As System.ComponentModel.BackgroundWorker
    Private WithEvents bgwCheckNet As System.ComponentModel.BackgroundWorker

    Private connectivity As Boolean
    Private activationMessage As ServerReply
    Private WithEvents nof As NoConnectionFound

    Private Sub WizardOnlineActivation_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        nof = New NoConnectionFound()
        ' The panel is created and wired once and then reused on every retry, so these handlers
        ' are never added twice.
        AddHandler nof.Retry, AddressOf testConnection
        AddHandler nof.DoOffline, AddressOf doOffLineActivation
        AddHandler nof.ButtonClose, AddressOf closeForm
        testConnection(Nothing, Nothing)
    End Sub

    Private Sub closeForm(ByVal sender As Object, ByVal e As EventArgs)
        formMain.Close()
    End Sub

    Private Sub doOffLineActivation(ByVal sender As Object, ByVal e As EventArgs)
        Dim wp As New WizardOffLineActivation()
        OnNextStep(e, wp)
    End Sub

    'metto online
    Private Sub testConnection(ByVal sender As Object, ByVal e As EventArgs)
        ' If the check throws, connectivity stays False and the completion handler shows the
        ' no-connection panel.
        connectivity = False
        'verifico la connessione verso internet
        Me.SuspendLayout()
        ' On a retry this hides the panel before checking again; on first load the panel is not
        ' yet a child, so nothing is removed.
        Me.Controls.Remove(nof)
        Me.ResumeLayout()
        ' Assigning the WithEvents field attaches the Handles methods to this new worker, so each
        ' check uses a fresh worker.
        bgwCheckNet = New System.ComponentModel.BackgroundWorker()
        bgwCheckNet.RunWorkerAsync()
    End Sub


    'ciclo in Background
    Private Sub bgwCheckNet_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwCheckNet.DoWork
        connectivity = Utils.IsConnectionAvailable()
    End Sub

    'ciclo background terminato
    Private Sub bgwCheckNet_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwCheckNet.RunWorkerCompleted
        If connectivity Then
            Me.onlineActivation()
        Else
            Me.SuspendLayout()
            Me.Controls.Add(nof)
            nof.BringToFront()
            Me.ResumeLayout()
        End If
    End Sub

    'ritenta
    Private Sub ButtonRetry_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.testConnection(Nothing, Nothing)
    End Sub

    Private Sub onlineActivation()
        bgwActivate = New System.ComponentModel.BackgroundWorker()
        bgwActivate.RunWorkerAsync()
    End Sub


    Private Sub bgw_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwActivate.DoWork
        activationMessage = LicenseManager.instance.onlineActivation()
    End Sub

    Private Sub bgw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwActivate.RunWorkerCompleted
        ' A missing reply is treated as a rollback with the default error text.
        If activationMessage Is Nothing Then
            activationMessage = New ServerReply()
            activationMessage.action = "rollback"
            activationMessage.message = "Errore nella creazione della licenza"
        End If


        ' Any action other than "rollback" or "next" leaves the page unchanged.
        If activationMessage.action = "rollback" Then
            If activationMessage.message = String.Empty Then
                activationMessage.message = "Errore nella creazione della licenza"
            End If
            Dim wme As New WizardMessageError()
            wme.message = activationMessage.message
            Me.Controls.Add(wme)
            wme.BringToFront()
            AddHandler wme.ImageButtonClose.Click, AddressOf backToInsertSerial
            ' Pressing Ctrl+T on the error close button jumps to offline activation.
            AddHandler wme.ImageButtonClose.KeyUp, AddressOf msgButtonOk_keyUp
            wme.ImageButtonClose.Focus()

        ElseIf activationMessage.action = "next" Then
            ' An unlimited demo period skips the demo-period page and goes straight to the success
            ' page.
            If LicenseManager.instance.license.demoPeriod = License.LicenseDemoPeriod.UNLIMITED Then
                Dim wfs As New WizardFinishSuccess()
                OnNextStep(e, wfs)
            Else
                Dim wdp As New WizardDemoPeriod()
                OnNextStep(e, wdp)
            End If
        End If
    End Sub

    Private Sub msgButtonOk_keyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.Control And e.KeyCode = Keys.T Then
            OnNextStep(e, New WizardOffLineActivation())
        End If
    End Sub

    Private Sub backToInsertSerial(ByVal sender As Object, ByVal e As System.EventArgs)
        LicenseManager.instance.cleanLicense()
        ' The target page type is looked up by its full name when this runs.
        onBackToStep(e, Type.GetType("it.talderel.licensing.WizardInsertSerial"))
    End Sub

    Private Sub ImageButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageButtonClose.Click

    End Sub

End Class
