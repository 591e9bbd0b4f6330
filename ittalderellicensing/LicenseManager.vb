Imports System.Xml
Imports System.Security.Cryptography

Public Class LicenseManager
    ''' <summary>
    ''' Serial and activation codes are both 16 characters once dashes are removed. checkSerial,
    ''' checkActivationCode and licenseBaseCheck all test against these lengths.
    ''' </summary>
    Public Const LICENSE_CODE_LENGTH As Integer = 16
    Public Const ACTIVATION_CODE_LENGTH As Integer = 16
    Public Const ELM_FOLDER_NAME As String = "elm"

    ''' <summary>
    ''' Set by the most recently constructed manager. Logger reads cryptoKey and cryptoIV from it to
    ''' encrypt each log line, so any logging that reaches a file needs a constructed instance.
    ''' </summary>
    Public Shared instance As LicenseManager

    Private _productId As String
    Private _folder As String
    ''' <summary>
    ''' Default server address, kept unless the constructor receives a non-empty URL.
    ''' </summary>
    Private _serverUrl As String = "http://activation.example/operation.php"

    Public license As License
    Public sendData As SendData
    Public cryptoKey As String, cryptoIV As String = "YOUR_IV_"
    ''' <summary>
    ''' Set once an online check succeeds and then returned directly, so at most one successful
    ''' server check happens per instance.
    ''' </summary>
    Private _onlineChecked As Boolean = False
    Private _usbLicense As Boolean
    ''' <summary>
    ''' Set by init after the license file has been read. onlineCheck calls init itself while this
    ''' is still False.
    ''' </summary>
    Private _inited As Boolean = False

    ' Costruttore
    Public Sub New(productId As String, key As String)
        Me.New(productId, key, False, String.Empty, String.Empty)
    End Sub

    Public Sub New(productId As String, key As String, usbLicense As Boolean)
        Me.New(productId, key, usbLicense, String.Empty, String.Empty)
    End Sub

    Public Sub New(productId As String, key As String, usbLicense As Boolean, serverUrl As String)
        Me.New(productId, key, usbLicense, serverUrl, String.Empty)
    End Sub

    Public Sub New(productId As String, key As String, usbLicense As Boolean, serverUrl As String, sUsbPath As String)
        ' Published before anything is logged, because Logger uses this instance's key to encrypt.
        ' Logger.init is only called later in init, so messages logged in this constructor are
        ' held in memory until then.
        instance = Me
        Dim checkFolderPermission As Boolean = True

        _productId = productId
        cryptoKey = key
        _usbLicense = usbLicense

        If (serverUrl <> "") Then
            _serverUrl = serverUrl
        End If

        Logger.info("System start p: " & productId)

        ' Opens or Create product folder
        If (Me._usbLicense) Then
            ' An explicit USB path is used as given and is neither checked nor created. Without
            ' one, the folder sits beside the executable.
            If (sUsbPath.Length > 0) Then
                _folder = sUsbPath
                checkFolderPermission = False
            Else
                _folder = System.Windows.Forms.Application.StartupPath & "\" & "elm"
            End If
            Logger.debug("usb license")
        Else
            ' For installed licenses the machine-wide folder under Program Files (x86) is
            ' preferred. The constructor never creates it: if it is absent, the per-user Documents
            ' folder is used instead and created further down.
            _folder = Utils.ProgramFilesx86() & "\talderel\" & ELM_FOLDER_NAME

            Dim userFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal) & "\talderel\" & ELM_FOLDER_NAME

            'Затыкание дыры системы безопасности. Если нет полной папки в AllUsers то надо помещать в User
            If (Not System.IO.Directory.Exists(_folder)) Then
                Logger.info("All user folder not found " & _folder) ' Если нет папки то её и не создаём
                _folder = userFolder
            Else
                Logger.debug("Use " & _folder)
                ' When both folders exist, the per-user content is merged into the machine-wide
                ' folder so that a single license file applies. If the per-user directory cannot
                ' be removed, its contents are emptied instead.
                If (System.IO.Directory.Exists(userFolder)) Then
                    Utils.CopyDirectory(userFolder, _folder)
                    Logger.info("Copy directory content.")

                    Try
                        System.IO.Directory.Delete(userFolder)
                        Logger.debug("Copy user elm to al users")
                    Catch ex As Exception
                        Utils.deleteFolderContent(userFolder)
                        Logger.debug("Move user elm content to all users")
                    End Try
                End If
            End If
        End If

        ' Ensures the product's registry key under HKCU\SOFTWARE exists. licenseBaseCheck,
        ' cleanLicense and cleanDeactivation read and write the per-product "_dt" timestamp value
        ' there.
        Dim rKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\Talderel\elm", True)

        If (rKey Is Nothing) Then
            ' Crea path su registro utente.
            Dim root As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE", True)
            root.CreateSubKey("Talderel\elm")
            root.Close()
        End If

        ' Skipped for an explicit USB path. A creation failure is only logged, and
        ' serializeLicense would then throw when it tries to write into the missing folder.
        If Not (System.IO.Directory.Exists(_folder)) And checkFolderPermission Then
            Try
                System.IO.Directory.CreateDirectory(_folder)
            Catch ex As Exception
                Logger.error("Unable to create folder", ex)
            End Try
        End If

        ' Reads hardware data
        sendData = HardwareHelper.readHardwareData()
    End Sub

    ''' <summary>
    ''' Opens the log, validates the clock, and loads the license file or starts a blank License. It
    ''' rejects USB licensing when more than one USB code is present. Any exception is swallowed and
    ''' becomes a False result, shown to the user only when showMessages is set. Only
    ''' MessageException text is shown verbatim; anything else gets a generic message.
    ''' </summary>
    Private Function init(Optional showMessages As Boolean = True) As Boolean
        Dim returnValue As Boolean = False

        Try
            ' Logger.init returns at once when the log is already open, so repeated init calls
            ' keep writing to a single log file.
            Logger.init(buildLogFilePath())

            ' Check system date
            If DateTime.Compare(DateTime.Now, DateTime.Parse("01/01/2011 00:00:00")) < 0 Then
                Logger.warn("System date < 2011 " & DateTime.Now.ToString())
                Throw New MessageException("La data del sistema non è valida." & Environment.NewLine & "Aggiornare la data.")
            End If

            ' Opens or creates license file
            If (System.IO.File.Exists(buildLicenseFilePath())) Then
                openLiceseFile()
            Else
                Logger.info("Licese file doesn't exist. " & folder & " " & productId)
            End If

            If (license Is Nothing) Then
                license = New License()
            End If

            ' Evaluated as (USB check type Or USB mode) And more than one USB code. A PC-bound
            ' license outside USB mode is therefore unaffected by how many codes are present.
            If (license.hardwareCheckType = License.HardwareCheckTypeE.USB Or _usbLicense) And sendData.usb_codes.Count > 1 Then
                Throw New MessageException("Più dispositivi ALFa READER risultano collegati al sistema. E' necessario collegare solo un dispositivo e riprovare.")
            End If

            ' Only reached when every step above succeeded.
            _inited = True
            returnValue = True

        Catch ex As Exception
            If (showMessages) Then
                Dim message As String = "Errore nel recupero della licenza."

                If (TypeOf (ex) Is MessageException) Then
                    message = (DirectCast(ex, MessageException)).Message
                End If

                Me.showMessage(message)
            End If
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' Runs the whole startup check, where doActivation both allows wizards and decides whether
    ''' init shows errors. A demo license with an end date always gets the demo-period wizard.
    ''' Otherwise an invalid license gets the serial-entry wizard when activation is allowed. After
    ''' a wizard the license is evaluated again; on success the startup counter grows. Finally the
    ''' license is written back and the log closed.
    ''' </summary>
    Public Function checkLicense(Optional doActivation As Boolean = True) As Boolean
        If Not init(doActivation) Then
            Return False
        End If

        Dim isValid As Boolean = isLicenseEnabled()

        Dim fm As New FormMain()
        ' licenseBaseCheck runs a second time here after isLicenseEnabled. Because a successful
        ' online check is cached in _onlineChecked, the repeat does not contact the server again.
        Dim demoLicense As Boolean = licenseBaseCheck() AndAlso Not (license.demoPeriod = License.LicenseDemoPeriod.UNLIMITED)
        ' Comparing with Nothing tests for the default DateTime, meaning an end date that was
        ' never set.
        If demoLicense And Not (DateTime.Compare(license.demoEndDate, Nothing) = 0) Then
            fm.Text = "Edizioni Talderel - Versione tryal"
            fm.firstStep = New WizardDemoPeriod()
            fm.ShowDialog()
            isValid = isLicenseEnabled()
        ElseIf Not isValid And doActivation Then
            ' A USB license that already holds a serial and activation code but still fails
            ' validation means its reader was not found. The user is told and no wizard opens, and
            ' this early return skips serializeLicense and Logger.close.
            If Not String.IsNullOrEmpty(license.serial) AndAlso (license.hardwareCheckType = License.HardwareCheckTypeE.USB AndAlso Not String.IsNullOrEmpty(license.activationCode)) Then
                Me.showMessage("Il dispositivo USB su cui è attiva la licenza non è stato rilevato.")
                Return False
            End If

            fm.Text = "Edizioni Talderel - Attivazione prodotto"
            fm.firstStep = New WizardInsertSerial()
            fm.ShowDialog()
            isValid = isLicenseEnabled()
        End If

        If isValid Then
            ' The counter change, along with any dates updated during the checks, becomes
            ' permanent through the serializeLicense call below.
            license.startupCoutner += 1
            Logger.info("License OK")
        End If

        serializeLicense()
        Logger.close()
        Return isValid
    End Function

    ''' <summary>
    ''' Returns True when there is nothing to deactivate: the license is not enabled, or it is a
    ''' trial or non-full license. Otherwise it runs the deactivation wizard, or with showWizzard
    ''' False contacts the server directly, and reports whether the license ended up disabled.
    ''' </summary>
    Public Function deactivateLicense(Optional showWizzard As Boolean = True) As Boolean
        Dim returnValue As Boolean
        Dim fm As New FormMain()
        fm.Text = "Edizioni Talderel - Disattivazione prodotto"

        If Not (init(showWizzard)) Then
            Return False
        End If

        ' Check license
        If Not (isLicenseEnabled()) Then
            If (showWizzard) Then
                Me.showMessage("Licenza non attivata.")
            End If
            Logger.warn("Try to deactivate an invalid license. " & folder)
            Logger.close()
            ' True here means no active license remains, not that a deactivation took place.
            Return True
        End If

        If Not (isLicenseDeactivable()) Then
            If (showWizzard) Then
                Me.showMessage("Le licenze tryal non sono disattivabili.")
            End If
            Logger.warn("Try to deactivate an undeactivable license. " & folder)
            Logger.close()
            Return True
        End If

        ' Opens wizzards
        If (showWizzard) Then
            fm.firstStep = New WizardDeactivateIntro()
            fm.ShowDialog()
        Else
            ' Without the wizard, success depends solely on the server reply. A non-"next" action
            ' leaves the license enabled, so the result is False.
            Me.onlineDeactivation()
        End If

        returnValue = Not (isLicenseEnabled())
        Logger.close()

        Return returnValue
    End Function

    ''' <summary>
    ''' Shows a modal error step. Its close button is wired to messageErrorOkButton_click, which
    ''' closes the hosting form.
    ''' </summary>
    Private Sub showMessage(message As String)
        Dim fm As New FormMain()
        Dim wiz As New WizardMessageError()
        wiz.message = message
        AddHandler wiz.ImageButtonClose.Click, AddressOf messageErrorOkButton_click
        fm.firstStep = wiz
        fm.ShowDialog()
    End Sub

    Private Sub messageErrorOkButton_click(sender As Object, e As EventArgs)
        ' Late-bound Parent access: the clicked control's parent is expected to be the WizardBase
        ' that owns the form.
        Dim b As WizardBase = CType(sender.Parent, WizardBase)
        b.formMain.Close()
    End Sub

    ''' <summary>
    ''' Only an unlimited, FULL license can be deactivated; every trial or partial license is
    ''' refused.
    ''' </summary>
    Public Function isLicenseDeactivable() As Boolean
        If (license.demoPeriod <> License.LicenseDemoPeriod.UNLIMITED) Then
            Logger.info("Tryal licenses are not deactivable")
            Return False
        End If

        If (license.full <> License.LicenseFullE.FULL) Then
            Logger.info("Not full licenses are not deactivable")
            Return False
        End If

        Return True
    End Function

    Public Function isLicenseOfflineManagable() As Boolean
        ' True only for an unlimited single-user license.
        If license.type = License.LicenseTypeE.SINGLE_USER AndAlso license.demoPeriod = License.LicenseDemoPeriod.UNLIMITED Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Validates that the serial and activation code are present and 16 characters long, verifies
    ''' the activation code against this machine, and checks the PC registry timestamp. At most once
    ''' a day, when a connection exists, it also asks the server. Being offline never fails the
    ''' check.
    ''' </summary>
    Private Function licenseBaseCheck() As Boolean
        ' Check local license
        If (license Is Nothing) Then
            Logger.info("license is nothing")
            Return False
        End If

        If (license.serial Is Nothing OrElse license.serial.Trim().Length <> LICENSE_CODE_LENGTH) Then
            Logger.info("Invalid license: no serial")
            Return False
        End If

        If (license.activationCode Is Nothing OrElse license.activationCode.Trim().Length <> ACTIVATION_CODE_LENGTH) Then
            Logger.info("Invalid license: no activation code")
            Return False
        End If

        If Not (checkActivationCode(license.activationCode)) Then
            Logger.info("Invalid license: invalid activation code")
            Return False
        End If

        ' check registry  
        If license.hardwareCheckType = License.HardwareCheckTypeE.PC Then
            ' Opens or creates registry branch 
            Dim rKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\Talderel\elm")

            ' Worked example: cleanDeactivation stores license.time minus 5, so a license with
            ' time 1000 finds 995 and passes. After cleanLicense stores a newer timestamp such as
            ' 2000, an older license file still carrying 1000 fails because 1000 < 2000.
            If Not (rKey Is Nothing) Then
                Dim sTime As String
                sTime = rKey.GetValue(productId + "_dt")

                If sTime IsNot Nothing Then
                    Dim iTime As Integer = Integer.Parse(sTime)

                    If (license.time < iTime) Then
                        'error timeout
                        Return False
                    End If
                End If
            End If
        End If

        ' Check last license check
        Dim now As DateTime = DateTime.Now
        ' Days counts whole days, so the check runs once the last check is 24 hours or more away
        ' in either direction. A default lastCheckDate, as left by cleanLicense, always triggers a
        ' check.
        If Math.Abs(now.Subtract(license.lastCheckDate).Days) >= 1 Then
            If (Utils.IsConnectionAvailable()) Then
                ' onlineCheck returns False either because init failed or because the server
                ' rejected the license, in which case cleanLicense has already wiped it.
                If Not (onlineCheck()) Then
                    Logger.info("Invalid license: online check")
                    Return False
                Else
                    license.lastCheckDate = now
                    serializeLicense()
                End If
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Checks base validity plus the trial period. isDemoPeriodElapsed also records the current
    ''' time as the last start, so calling this mutates the license.
    ''' </summary>
    Private Function isLicenseEnabled() As Boolean
        If Not (licenseBaseCheck()) Then
            Return False
        End If

        If (isDemoPeriodElapsed()) Then
            Logger.info("Invalid license: tryal period elapsed")
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' For trial licenses, the period is elapsed once the end date is reached. It is also elapsed,
    ''' and the license cleared, when the difference from the last recorded start has a negative
    ''' Hours component. Otherwise now is recorded as the last start. Unlimited licenses always
    ''' return False and are left untouched.
    ''' </summary>
    Public Function isDemoPeriodElapsed() As Boolean
        Dim now As DateTime = DateTime.Now

        If (license.demoPeriod <> License.LicenseDemoPeriod.UNLIMITED) Then
            ' An end date left at its default compares as already passed, so a trial license
            ' without an end date counts as elapsed.
            If (DateTime.Compare(license.demoEndDate, now) <= 0) Then
                Logger.warn("Demo period ended: " & license.demoLastStartDate.ToUniversalTime())
                license.demoLastStartDate = now
                Return True
            ElseIf Not (DateTime.Compare(license.demoLastStartDate, Nothing) = 0) Then
                If now.Subtract(license.demoLastStartDate).Hours < 0 Then
                    Logger.error("System date modified system: " & now.ToUniversalTime() & " last start: " & license.demoLastStartDate.ToUniversalTime())
                    cleanLicense()
                    Return True
                End If
            End If

            license.demoLastStartDate = now
        End If

        Return False
    End Function

    ''' <summary>
    ''' Wipes the activation data and persists the result. For PC licenses it also stamps the
    ''' current hardware timestamp into the registry, so an older license file carrying an earlier
    ''' time then fails the time check in licenseBaseCheck.
    ''' </summary>
    Public Sub cleanLicense()
        license.serial = ""
        license.activationCode = ""
        license.installationCode = ""
        license.lastCheckDate = Nothing
        license.demoEndDate = Nothing
        serializeLicense()

        If license.hardwareCheckType = License.HardwareCheckTypeE.PC Then
            ' Opens or creates registry branch 
            Dim rKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\Talderel\elm", True)
            If Not (rKey Is Nothing) Then
                rKey.SetValue(Me.productId + "_dt", HardwareHelper.readTimestamp())
            End If
        End If
    End Sub

    ''' <summary>
    ''' Strips dashes, requires 16 characters, builds this machine's installation code, and compares
    ''' the code with MD5_64bit of serial + installation code + "ACTIVATED". A mismatch is still
    ''' accepted when the new installation code is close enough to the one stored at activation, so
    ''' small hardware changes do not void the license.
    ''' </summary>
    Public Function checkActivationCode(activationCode As String) As Boolean
        activationCode = activationCode.Replace("-", "")
        ' Check activation length
        If (activationCode.Trim().Length <> ACTIVATION_CODE_LENGTH) Then
            Logger.error("Invalid activation code length")
            Return False
        End If

        ' Generate and check installation code
        Dim installationCode As String = buildInstalaltionCode()

        ' The installation code must itself be 16 characters; anything else fails before any hash
        ' is computed.
        If (installationCode.Trim() = String.Empty) OrElse (installationCode.Length <> ACTIVATION_CODE_LENGTH) Then
            Logger.error("Installation code is emptuy")
            Return False
        End If

        ' Generate e check activation hash
        Dim hash As String = Utils.MD5_64bit(license.serial & installationCode & "ACTIVATED")

        ' Check hash
        If Not (activationCode = hash) Then
            ' For USB, at least 10 leading characters must match the stored installation code. For
            ' PC, at least 8 of the 16 positions must match: for example, codes differing at 6
            ' positions score 10 and pass, while codes differing at 9 positions score 7 and fail.
            If license.hardwareCheckType = License.HardwareCheckTypeE.USB Then
                If Me.installationCodeUsbAffinity(installationCode) < 10 Then
                    Return False
                End If
            Else
                Dim cardinality As Integer = 8

                If Me.installationCodeAffinity(installationCode) < cardinality Then
                    Logger.error("IC AC affinity error")
                    Return False
                End If
            End If
        End If

        ' Everything OK
        Return True
    End Function

    ''' <summary>
    ''' Counts matching characters from the start and stops at the first difference, examining
    ''' positions 0 to 10, so the result ranges from 0 to 11. A missing or blank stored code, or a
    ''' length mismatch, yields 0.
    ''' </summary>
    Private Function installationCodeUsbAffinity(installationCode As String) As Integer
        Dim affinità As Integer = 0

        If Not (license Is Nothing) Then
            If (license.installationCode Is Nothing) OrElse license.installationCode.Trim() Is String.Empty Then
                Return 0
            End If

            If license.installationCode.Length <> installationCode.Length OrElse installationCode.Length < 10 OrElse license.installationCode.Length < 10 Then
                Return 0
            End If

            For I As Integer = 0 To 10
                If Not installationCode(I) = license.installationCode(I) Then
                    Exit For
                End If

                affinità += 1
            Next
        End If

        Return affinità
    End Function

    ''' <summary>
    ''' Counts equal characters at equal positions anywhere in the code, so differences need not be
    ''' contiguous. A missing stored code or a differing length yields 0.
    ''' </summary>
    Private Function installationCodeAffinity(installationCode As String) As Integer
        Dim affinity As Integer = 0

        If Not (license Is Nothing) Then
            If (license.installationCode Is Nothing) OrElse license.installationCode.Trim() Is String.Empty Then
                Return 0
            End If

            If Not (license.installationCode.Length = installationCode.Length) Then
                Return 0
            End If

            For I As Integer = 0 To installationCode.Length - 1
                If license.installationCode(I) = installationCode(I) Then
                    affinity += 1
                End If
            Next
        End If

        Return affinity
    End Function

    ''' <summary>
    ''' Uses the same scheme as activation with "DEACTIVATED" as the suffix, but requires an exact
    ''' hash match with no hardware tolerance.
    ''' </summary>
    Public Function checkDeactivationCode(deactivationCode As String) As Boolean
        deactivationCode = deactivationCode.Replace("-", "")

        If (deactivationCode.Trim().Length <> ACTIVATION_CODE_LENGTH) Then
            Return False
        End If

        Dim installationCode As String = buildInstalaltionCode()

        If (installationCode.Trim() = String.Empty) Then
            Return False
        End If

        ' Generate e check deactivation hash
        Dim hash As String = Utils.MD5_64bit(license.serial & installationCode & "DEACTIVATED")
        If Not (deactivationCode = hash) Then
            Return False
        End If

        ' Everything OK
        Return True
    End Function

    ''' <summary>
    ''' Validates a serial offline. After removing dashes it must be 16 characters, its last two
    ''' must equal Utils.base36CheckSum of the first 14, and its first three must equal the product
    ''' id, for example "TS1".
    ''' </summary>
    Public Function checkSerial(serial As String) As Boolean
        serial = serial.Replace("-", "")

        ' Check length
        If (serial.Length <> LICENSE_CODE_LENGTH) Then
            Return False
        End If

        Dim tryCheck As String = serial.Substring(serial.Length - 2, 2)

        ' Remove checksum
        serial = serial.Substring(0, serial.Length - 2)

        ' Check checcksum
        Dim check As String = Utils.base36CheckSum(serial)
        If Not (check = tryCheck) Then
            Return False
        End If

        ' Check product id
        Dim tryProductId As String = serial.Substring(0, 3)
        If Not (tryProductId = productId) Then
            Return False
        End If

        ' Everything OK
        Return True
    End Function

    ' PRIVATE =========================================================================================================

    Private Sub openLiceseFile()
        ' Callers already check that the file exists; this guard lets the method also be called on
        ' its own.
        If Not (System.IO.File.Exists(buildLicenseFilePath())) Then
            Logger.info("License file not found " & buildLicenseFilePath())
            Return
        End If

        Dim fileStream As System.IO.FileStream = Nothing

        Try
            ' Deserialize object
            fileStream = New System.IO.FileStream(buildLicenseFilePath(), IO.FileMode.Open)

            ' BinaryFormatter restores the whole License object graph written by serializeLicense.
            Dim formatter As System.Runtime.Serialization.IFormatter = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
            license = DirectCast(formatter.Deserialize(fileStream), License)
            Logger.info("License deserialized")
        Catch ex As Exception
            ' Errore durante la deserializzazione della licenza. File dannegggiato. Rimuovo
            Logger.error("Unable to open license file " & buildLicenseFilePath(), ex)

            ' An unreadable file is closed and deleted so the next run starts with a fresh
            ' License. The license field keeps whatever it held before, and init replaces Nothing
            ' with a blank License.
            Try
                If (fileStream IsNot Nothing) Then
                    fileStream.Close()
                End If

                System.IO.File.Delete(buildLicenseFilePath())
            Catch ex1 As Exception
                ' A deletion failure is only logged, so the same file will be tried again on the
                ' next run.
                Logger.error("Unable to delete license file " & folder, ex1)
            End Try
        Finally
            ' Close stream file
            If (fileStream IsNot Nothing) Then
                fileStream.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' FileMode.Create truncates any existing file, and FileShare.None blocks other access while
    ''' writing.
    ''' </summary>
    Public Sub serializeLicense()
        Dim formatter As System.Runtime.Serialization.IFormatter = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        Dim fileStream As System.IO.Stream = New System.IO.FileStream(buildLicenseFilePath(), IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.None)
        formatter.Serialize(fileStream, license)
        fileStream.Close()
    End Sub

    ''' <summary>
    ''' The installation code is derived from the license and the hardware data captured in the
    ''' constructor. checkActivationCode and checkDeactivationCode expect it to be 16 characters.
    ''' </summary>
    Public Function buildInstalaltionCode() As String
        Dim builder As New InstallationCodeBuilder()
        Return builder.buildInstallationCode(license, sendData)
    End Function

    ''' <summary>
    ''' Replaces the data file with one line: sendData serialized with "&amp;" separators, then
    ''' DES-encrypted with cryptoKey and cryptoIV.
    ''' </summary>
    Public Sub serializeData()
        Dim dataPath As String = buildDataFilePath()

        If System.IO.File.Exists(dataPath) Then
            System.IO.File.Delete(dataPath)
        End If

        Dim fs As System.IO.FileStream
        fs = New System.IO.FileStream(dataPath, IO.FileMode.CreateNew, IO.FileAccess.Write)
        Dim s As New System.IO.StreamWriter(fs)
        s.BaseStream.Seek(0, System.IO.SeekOrigin.End)

        Dim serial As String = Utils.serializeObject(sendData, "&")
        Dim cript As String = Utils.DESCripto(serial, cryptoKey, cryptoIV)
        s.WriteLine(cript)

        s.Flush()
        s.Close()
    End Sub

    ' ONLINE CHECKS =================================================================================================
    Public Function onlineCheck() As Boolean
        ' file has been read
        If Not (_inited) Then
            ' Runs init on demand so the license file is loaded before the server is asked.
            If Not (init()) Then
                Return False
            End If
        End If

        ' already checked
        If _onlineChecked Then
            Return _onlineChecked
        End If

        ' A blank serial skips the server entirely and returns the current cached flag.
        If (Not license.serial.Trim() = "") Then
            Dim installationCode As String = buildInstalaltionCode()
            Dim webActivation As New WebActivation()
            Dim reply As ServerReply = webActivation.requestCheck(license, installationCode, sendData)

            ' A missing reply counts as success, so an unreachable server does not revoke the
            ' license. Any action other than "next" clears it and leaves the result False.
            If reply Is Nothing OrElse reply.action = "next" Then
                _onlineChecked = True
            Else
                Logger.warn("User hava an invalid license! Online check disable that!")
                cleanLicense()
            End If
        End If

        Return _onlineChecked
    End Function

    ' ONLINE ACTIVATION ============================================================================================
    Public Function onlineActivation() As ServerReply
        ' Stamps a fresh hardware timestamp before the request; cleanDeactivation later writes
        ' this value minus 5 to the registry.
        license.time = HardwareHelper.readTimestamp()
        Dim installationCode As String = buildInstalaltionCode()
        Dim webActivation As New WebActivation()

        Dim reply As ServerReply = webActivation.requestActivation(license, installationCode, sendData)

        ' The server date is optional; a malformed value is logged and ignored.
        If Not (String.IsNullOrEmpty(reply.server_date)) Then
            Try
                license.server_date = DateTime.ParseExact(reply.server_date, "yyyy-MM-dd", Nothing)
            Catch ex As Exception
                Logger.warn("Unable to parse server date", ex)
            End Try
        End If

        ' Only "next" means activated. Any other reply is returned unchanged apart from the server
        ' date and the registry stamp.
        If (reply.action = "next") Then
            ' OK, the application has been activated
            license.activationCode = reply.activation_code

            ' SETUP DEMO PERIOD
            If (license.demoPeriod <> License.LicenseDemoPeriod.UNLIMITED) Then
                Dim now As DateTime = DateTime.Now

                Select Case license.demoPeriod
                    Case License.LicenseDemoPeriod.SERVER_DATE
                        ' Activation is rolled back when the client clock is more than 30 days off
                        ' the server date. For example, a server date of 1 March against a client
                        ' date of 5 April is 35 days, so the activation is undone on the server
                        ' and "rollback" returned, skipping cleanDeactivation.
                        If (DateTime.Compare(license.server_date, Nothing) > 0) Then
                            If Math.Abs(now.Subtract(license.server_date).Days) > 30 Then
                                Logger.error("The client date is wrong! " & now.ToString())

                                ' cerco di simulare una rimozione
                                license.installationCode = installationCode
                                onlineDeactivation()

                                reply.action = "rollback"
                                reply.message = "Impossibile attivare la licenza." & Environment.NewLine & "La data sul computer non è corretta."
                                Return reply
                            End If
                        End If

                        ' The end date comes from the server's demo_period in yyyy-MM-dd format; a
                        ' missing or malformed value throws.
                        license.demoEndDate = DateTime.ParseExact(reply.demo_period, "yyyy-MM-dd", Nothing)

                    Case License.LicenseDemoPeriod.DAYS_15
                        ' Example: DAYS_15 activated on 10 March ends on 25 March. MONTH_1
                        ' activated on 31 January ends on the last day of February, because
                        ' AddMonths clamps to the month's length.
                        license.demoEndDate = now.AddDays(15)

                    Case License.LicenseDemoPeriod.MONTH_1
                        license.demoEndDate = now.AddMonths(1)

                    Case License.LicenseDemoPeriod.MONTH_3
                        license.demoEndDate = now.AddMonths(3)

                    Case License.LicenseDemoPeriod.MONTH_6
                        license.demoEndDate = now.AddMonths(6)

                    Case License.LicenseDemoPeriod.MONTH_12
                        license.demoEndDate = now.AddMonths(12)
                End Select

                license.demoLastStartDate = now
            End If

            ' The returned code is verified locally first. Only then are the installation code
            ' stored and the license persisted; a failed check reports "rollback".
            If Not (checkActivationCode(license.activationCode)) Then
                reply.action = "rollback"
                reply.message = "Errore nella ricezione dei dati"
            Else
                license.installationCode = installationCode

                ' license created
                serializeLicense()
            End If
        End If

        ' Remove the timestamp from the registry because the license is persisted
        cleanDeactivation()

        Return reply
    End Function

    ''' <summary>
    ''' Persists the license with this machine's installation code. Whatever activation code the
    ''' license already holds is kept and validated later by checkActivationCode.
    ''' </summary>
    Public Sub offLineActivation()
        license.installationCode = buildInstalaltionCode()

        ' license created
        serializeLicense()

        cleanDeactivation()
    End Sub

    ''' <summary>
    ''' Writes license.time minus 5 so the freshly saved license passes the registry time check.
    ''' license.time must parse as an integer.
    ''' </summary>
    Public Sub cleanDeactivation()
        ' Remove the timestamp from the registry because the license is persisted
        If license.hardwareCheckType = License.HardwareCheckTypeE.PC Then
            Dim rKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\Talderel\elm", True)

            If Not (rKey Is Nothing) Then
                rKey.SetValue(productId + "_dt", Integer.Parse(license.time) - 5)
            End If
        End If
    End Sub

    ''' <summary>
    ''' With folder X and product TS1, the log is X\TS1_1, the license X\TS1_0 and the data file
    ''' X\TS1_2.
    ''' </summary>
    Private Function buildLogFilePath() As String
        Return folder & System.IO.Path.DirectorySeparatorChar & productId & "_1"
    End Function

    Private Function buildLicenseFilePath() As String
        Return folder & System.IO.Path.DirectorySeparatorChar & productId & "_0"
    End Function

    Private Function buildDataFilePath() As String
        Return folder & System.IO.Path.DirectorySeparatorChar & productId & "_2"
    End Function

    ''' <summary>
    ''' Only a "next" reply clears the license locally; any other reply leaves it intact.
    ''' </summary>
    Public Function onlineDeactivation() As ServerReply
        Dim installationCode As String = buildInstalaltionCode()
        Dim webActivation As New WebActivation()
        Dim reply As ServerReply = webActivation.requestDeactivation(license, installationCode, sendData)

        If (reply.action = "next") Then
            offlineDeactivation(reply.activation_code)
        End If

        Return reply
    End Function

    ''' <summary>
    ''' Clears the local license and, for PC licenses, stamps the registry through cleanLicense.
    ''' </summary>
    Public Sub offlineDeactivation(deactivationCode As String)
        cleanLicense()
    End Sub

    ' AUTHENTICATE ===================================================================================================

    ' Encodes a text string using an RSA key.
    Public Sub RSAEncrypt()
        ' Create a new RSA key. This key will encrypt a symmetric key,
        ' which will then be included in the package.
        Dim RSA As New RSACryptoServiceProvider()

        ' Read the key from a file.
        Dim publicOnlyKeyXML As XmlDocument
        publicOnlyKeyXML = New XmlDocument()
        ' The relative path resolves against the current working directory, not the application
        ' folder.
        publicOnlyKeyXML.Load("mtd0_private.xml")

        ' Import the key.
        RSA.FromXmlString(publicOnlyKeyXML.InnerXml)

        ' Prepare text
        Dim UE As New System.Text.UnicodeEncoding()
        Dim data As Byte() = System.Text.Encoding.UTF8.GetBytes("Codifica con chiave pubblica")

        Dim cipherbytes As Byte()

        ' False selects PKCS#1 v1.5 padding rather than OAEP.
        cipherbytes = RSA.Encrypt(data, False)

        Dim cipherstring As String = Convert.ToBase64String(cipherbytes)
    End Sub

    ' Decodes a string encrypted by the RSAEncrypt function.
    ' The string returned by the RSAEncrypt function.
    Public Sub RSADecrypt(encStr As String)
        ' Create a new RSA key. This key will decrypt a symmetric
        ' key, which will then be included in the package.
        Dim RSA As New RSACryptoServiceProvider()

        ' Read the private key from a file.
        Dim privateKeyXML As XmlDocument
        privateKeyXML = New XmlDocument()
        privateKeyXML.Load("mtd0_private.xml")

        ' Import the private key.
        RSA.FromXmlString(privateKeyXML.InnerXml)

        Dim UE As New System.Text.UnicodeEncoding()
        Dim cipherbytes As Byte()
        cipherbytes = Convert.FromBase64String(encStr)

        Dim md As Byte()
        ' Padding must match the encryption side: False means PKCS#1 v1.5.
        md = RSA.Decrypt(cipherbytes, False)
        Dim encstr2 As String = System.Text.Encoding.UTF32.GetString(md)
    End Sub

    Public ReadOnly Property serverUrl() As String
        Get
            Return _serverUrl
        End Get
    End Property

    Public ReadOnly Property productId() As String
        Get
            Return _productId
        End Get
    End Property

    Public ReadOnly Property folder() As String
        Get
            Return _folder
        End Get
    End Property

    Public ReadOnly Property usbLicense() As Boolean
        Get
            Return _usbLicense
        End Get
    End Property

End Class
