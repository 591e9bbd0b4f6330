Imports System.Net
Imports System.Text
Imports System.Reflection
Imports System.Web

Public Class WebActivation

    ''' <summary>
    ''' Sends a CHECK operation; any exception is logged and Nothing is returned, so callers must
    ''' test for Nothing rather than for a rollback action.
    ''' </summary>
    Public Function requestCheck(license As License, installationCode As String, data As SendData) As ServerReply
        Dim response As New ServerReply
        Try
            response = Me.doOperation(license, installationCode, data, "CHECK")
        Catch ex As Exception
            Logger.error("Server comunication error", ex)
            response = Nothing
        End Try
        Return response
    End Function

    ' Invia l'attivazione della licenza al server e in caso
    ' di successo riceverà il secret_number
    Public Function requestActivation(ByVal license As License, ByVal installationCode As String, ByVal Data As SendData) As ServerReply
        ' Any exception is logged and turned into a reply with action "rollback" and a
        ' communication-error message, so this method returns a reply object even on failure.
        Dim response As New ServerReply
        Try
            response = Me.doOperation(license, installationCode, Data, "ACTIVATE")
        Catch ex As Exception
            Logger.error("Server comunication error", ex)
            response.action = "rollback"
            response.message = "Errore di comunicazione con il server"
        End Try
        Return response

    End Function

    ' INVIA IL CODICE DI DISATTIVAZIONE AL SERVER
    ' IL SERVER DA DUE RISPOSTE 
    ' 1) SUCCESS -> la disattivazione è avvenuta con successo
    ' 2) ERROR -> Qualcosa è andato storto message -> contiene la descrizione dell'errore
    Public Function requestDeactivation(license As License, installationcode As String, data As SendData) As ServerReply
        ' Only WebException is caught and turned into a rollback reply; other exceptions reach the
        ' caller.
        Dim response As New ServerReply
        Try
            response = Me.doOperation(license, installationcode, data, "DEACTIVATE")
        Catch ex As WebException
            response.action = "rollback"
            response.message = "Il server non riconosce la licenza come valida"
        End Try
        Return response
    End Function

    ''' <summary>
    ''' Builds the POST body "product_id=...&amp;data=...". The caller's data object is first
    ''' stamped with the installation code and serial, then serialized with "&amp;". An operation
    ''' field holding the MD5 of serial, installation code and operation name is appended. The text
    ''' is DES-encrypted with the manager's key and IV, then URL-encoded because Base64 may contain
    ''' '+', '/' and '='.
    ''' </summary>
    Private Function doOperation(ByVal license As License, installationCode As String, data As SendData, operation As String) As ServerReply
        Dim url As String = "product_id=" & LicenseManager.instance.productId
        Dim strData, operation_md5 As String
        data.installation_code = installationCode
        data.license_code = license.serial
        strData = Utils.serializeObject(data, "&")
        operation_md5 = Utils.MD5(license.serial & installationCode & operation)
        strData &= "&operation=" & operation_md5
        strData = Utils.DESCripto(strData, LicenseManager.instance.cryptoKey, LicenseManager.instance.cryptoIV)
        url &= "&data=" & HttpUtility.UrlEncode(strData)
        Logger.debug("Operation " & operation, Nothing)
        Dim str As String = Me.doRequest(LicenseManager.instance.serverUrl, url)
        Return Me.strToServerReply(str)
    End Function

    ''' <summary>
    ''' Parses replies of the form "name:value;name:value" into the ServerReply properties of
    ''' matching name. Fewer than two ';'-separated parts gives a rollback reply, though a single
    ''' pair still passes if it ends with ';'. Empty parts, parts without exactly one ':' and
    ''' unknown names are skipped.
    ''' </summary>
    Private Function strToServerReply(str As String) As ServerReply
        Logger.debug("Server reply: " & str, Nothing)
        Dim item As String()
        Dim reply As ServerReply = New ServerReply
        Dim items As String() = str.Split(";"c)
        If items.Length < 2 Then
            reply.action = "rollback"
            reply.message = "Errore di comunicazione con il server."
            Return reply
        End If

        For i As Integer = 0 To items.Length - 1
            If items(i).Length = 0 Then Continue For
            item = items(i).Split(":"c)
            If item.Length = 2 Then
                Dim prop As PropertyInfo = reply.GetType().GetProperty(item(0))
                If prop Is Nothing Then Continue For
                prop.SetValue(reply, item(1), Nothing)
            End If
        Next
        Return reply
    End Function

    ''' <summary>
    ''' POSTs parameters as UTF-8 form data through the default proxy with the current credentials
    ''' and returns the body decoded as UTF-8; error statuses throw WebException. URLs containing
    ''' "localhost/" get a debug-session query parameter appended.
    ''' </summary>
    Private Function doRequest(ByVal uri As String, Optional ByVal parameters As String = "") As String
        Dim str As String = ""
        Logger.info("Do request: " & uri & " parameters: " & parameters, Nothing)
        Dim proxy As New WebProxy
        proxy = WebProxy.GetDefaultProxy()
        proxy.Credentials = CredentialCache.DefaultCredentials
        Dim client As New WebClient
        client.Proxy = proxy
        client.Headers.Add("user-agent", "ELS Client: 1.0")
        client.Headers.Add("Content-Type", "application/x-www-form-urlencoded")
        If uri.Contains("localhost/") Then uri &= "?XDEBUG_SESSION_START=netbeans-xdebug"
        Dim data() As Byte = System.Text.Encoding.UTF8.GetBytes(parameters)
        Dim rc_data() As Byte = client.UploadData(uri, "POST", data)
        str = System.Text.Encoding.UTF8.GetString(rc_data)

        Return str
    End Function
End Class
