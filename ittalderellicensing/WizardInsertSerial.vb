''' <summary>
''' Collects a serial code with the user's name, surname, company and e-mail, checks them, and moves
''' the wizard on. Each serial change is passed to instance.checkSerial, and its result alone
''' enables Next. On Next, the fields are checked and copied into instance.license and
''' instance.sendData, and the data is serialized. The code then checks that instance.usbLicense
''' agrees with the license's hardware check type, calling instance.cleanLicense on each rejection.
''' Errors appear as a WizardMessageError overlay added to this control and removed by its close
''' button.
''' </summary>
Public Class WizardInsertSerial

    Private Sub WizardInsertSerial_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Next stays disabled until TextBoxSerialCode raises SerialChange with a serial that
        ' instance.checkSerial accepts.
        Me.ImageButtonNext.Enabled = False
    End Sub

    'Visualizza un messaggio di errore
    Private Sub displayMessage(ByVal message As String)

        'appare il messaggio d'errore
        Dim messageError As New WizardMessageError
        messageError.message = message
        ' The close handler finds the overlay through the button's Parent, so the close button
        ' must sit directly on the WizardMessageError.
        AddHandler messageError.ImageButtonClose.Click, AddressOf msgButtonOk_click
        Me.Controls.Add(messageError)
        messageError.BringToFront()

    End Sub

    Private Sub msgButtonOk_click(ByVal sender As Control, ByVal e As System.EventArgs)

        ' Here sender is the overlay's close button and its Parent is the overlay, which is
        ' detached from this control before it is disposed.
        Me.Controls.Remove(sender.Parent)
        sender.Parent.Dispose()

    End Sub

    Private Sub ImageButtonClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageButtonClose.Click
        'chiude il wizard
        formMain.Close()
    End Sub

    Private Sub ImageButtonAvanti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageButtonNext.Click
        'recupera informazioni su utente

        'verifica i dati inseriti
        If (Me.TextBoxUser.Text.Trim() = String.Empty) Then
            displayMessage("Inserire nome e cognome.")
            Exit Sub
        End If
        If (Me.TextBoxSurname.Text.Trim() = String.Empty) Then
            displayMessage("Inserire nome e cognome.")
            Exit Sub
        End If

        If Not validateMail(TextBoxEMail.Text) Then
            displayMessage("Indirizzo e-mail non valido.")
            Exit Sub
        End If

        'inserisce i dati utente nel file
        instance.license.serial = Me.TextBoxSerialCode.Serial
        instance.sendData.license_code = Me.TextBoxSerialCode.Serial()
        instance.sendData.user_name = Me.TextBoxUser.Text
        instance.sendData.user_surename = Me.TextBoxSurname.Text
        instance.sendData.company = Me.TextBoxCompany.Text
        instance.sendData.e_mail = Me.TextBoxEMail.Text

        'tenta di serializzare il file
        instance.serializeData()

        ' A USB installation needs a license with USB hardware checking, and the next test rejects
        ' the reverse pairing.
        If (instance.usbLicense And instance.license.hardwareCheckType <> License.HardwareCheckTypeE.USB) Then
            displayMessage("Codice licenza non valido, è richiesto un codice per dispositivo USB.")
            instance.cleanLicense()
            Exit Sub
        End If

        If (Not instance.usbLicense AndAlso instance.license.hardwareCheckType = License.HardwareCheckTypeE.USB) Then
            displayMessage("Codice licenza non valido.")
            instance.cleanLicense()
            Exit Sub
        End If

        ' For USB licenses, device serials are read through HardwareHelper before the wizard moves
        ' on.
        If (instance.license.hardwareCheckType = License.HardwareCheckTypeE.USB) Then
            'verifica la presenza di tutti dispositivi USB
            instance.sendData.usb_codes = HardwareHelper.readUSBSerialNumber()

            If instance.sendData.usb_id = "" Then
                displayMessage("Dispositivo USB non rilevato.")
                instance.cleanLicense()
                Exit Sub
            End If
        End If

        'Passa allo step successivo
        Dim wizard As New it.talderel.licensing.WizardApprove
        OnNextStep(e, wizard)

    End Sub

    Private Sub TextBoxSerialCode_SerialChange(ByVal sender As TextBoxSerialUC, ByVal serial As String) Handles TextBoxSerialCode.SerialChange

        ' The check runs on every change, so turning a valid serial into an invalid one disables
        ' Next again.
        Dim res As Boolean = instance.checkSerial(serial)

        Me.ImageButtonNext.Enabled = res

    End Sub

End Class
