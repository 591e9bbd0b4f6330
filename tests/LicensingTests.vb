Imports System.Reflection
Imports it.talderel.licensing

''' <summary>
''' The licensing rules and wizards, as the App and the example start use them. No valid serial or
''' activation code is ever made here.
''' </summary>
Public Class LicensingTests
    ''' <summary>
    ''' The key every LicenseManager in these tests is built with, together with a product id and,
    ''' for the server tests, a licence URL.
    ''' </summary>
    Private Const KEY As String = "TESTKEY1"

    ''' <summary>A manager for a product that has no licence file.</summary>
    Private Function unlicensed(ByVal productId As String, Optional ByVal serverUrl As String = "") As LicenseManager
        Dim lm As New LicenseManager(productId, KEY, False, serverUrl)
        ' Removes the licence file a former test may have left in the manager's folder, so the
        ' product counts as unlicensed; File.Delete does nothing when the file is absent.
        IO.File.Delete(IO.Path.Combine(lm.folder, productId & "_0"))
        Return lm
    End Function

    Private Sub click(ByVal button As Control)
        ' Calls the protected OnClick found on the control's runtime type, so the Click handlers
        ' run without a message loop or mouse, even when the button is disabled.
        button.GetType().GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(button, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub checkSerialRejectsWrongLengthChecksumAndProduct()
        Dim lm As LicenseManager = unlicensed("TS1")
        Dim body As String = "TS1ABCDEFGHIJK"
        ' Picks a checksum that surely differs from the real one: if the real sum is "AA" it uses
        ' "AB", otherwise "AA".
        Dim wrongCheck As String = If(Utils.base36CheckSum(body) = "AA", "AB", "AA")
        ' Right length and a valid checksum but another product prefix, so only the product check
        ' can reject it.
        Dim otherProduct As String = "XYZABCDEFGHIJK" & Utils.base36CheckSum("XYZABCDEFGHIJK")

        ' Twelve letters in three groups, shorter than the sixteen characters a full serial has.
        Assert.False(lm.checkSerial("TS1A-BCDE-FGHI"))
        Assert.False(lm.checkSerial(body & wrongCheck))
        Assert.False(lm.checkSerial(otherProduct))
    End Sub

    <Fact>
    Public Sub activationAndDeactivationCodesMustMatchTheInstallation()
        Dim lm As LicenseManager = unlicensed("TS1")
        lm.license = New License()
        lm.license.serial = "TS1A-AAAA-AAAA-AAAA"
        ' A real installation timestamp, so the codes below are checked against an actual
        ' installation rather than an empty one.
        lm.license.time = HardwareHelper.readTimestamp()

        Assert.False(lm.checkActivationCode("AAAA-AAAA-AAAA-AAAA"))
        ' Only two groups, so this code also has the wrong length.
        Assert.False(lm.checkActivationCode("AAAA-AAAA"))
        Assert.False(lm.checkDeactivationCode("AAAA-AAAA-AAAA-AAAA"))
    End Sub

    <Fact>
    Public Sub serialCharactersFourToSixCarryTheLicenceFlags()
        Dim full As New License()
        ' The two serials differ only after the product prefix, in the letters C, A, 6 here and B,
        ' K, J in the undashed one below, and every flag asserted changes with them.
        full.serial = "TS1C-A6AA-AAAA-AAAA"
        Assert.Equal(License.LicenseFullE.FULL, full.full)
        Assert.Equal(License.LicenseDemoPeriod.DAYS_15, full.demoPeriod)
        Assert.Equal(License.HardwareCheckTypeE.PC, full.hardwareCheckType)
        Assert.Equal(License.LicenseTypeE.SINGLE_USER, full.type)

        Dim trial As New License()
        trial.serial = "TS1BKJAAAAAAAAAA"
        Assert.Equal(License.LicenseFullE.DEMO, trial.full)
        Assert.Equal(License.LicenseDemoPeriod.MONTH_12, trial.demoPeriod)
        Assert.Equal(License.HardwareCheckTypeE.USB, trial.hardwareCheckType)
        Assert.Equal(License.LicenseTypeE.MULTI_USER, trial.type)
    End Sub

    <Fact>
    Public Sub base36CheckSumFoldsEachPairOfCharacters()
        ' An odd length gives an empty string, so callers pass even lengths such as the
        ' fourteen-character bodies above.
        Assert.Equal("", Utils.base36CheckSum("ABC"))
        Assert.Equal("AA", Utils.base36CheckSum("AA"))
        Assert.Equal("98", Utils.base36CheckSum("AB"))
        ' Repeating a pair does not repeat its result: "AB" alone folds to "98", but "ABAB" folds
        ' back to "AA".
        Assert.Equal("AA", Utils.base36CheckSum("ABAB"))
    End Sub

    <Fact>
    Public Sub sliceGivesTheRangeAndFolderCleanupEmptiesSubfoldersToo()
        ' The start index is included and the end excluded, so indices 1 and 2 give {2, 3}.
        Assert.Equal({2, 3}, Utils.Slice({1, 2, 3, 4}, 1, 3))

        Dim folder As String = newFolder()
        IO.Directory.CreateDirectory(IO.Path.Combine(folder, "sub", "deeper"))
        IO.File.WriteAllText(IO.Path.Combine(folder, "sub", "file.txt"), "x")
        IO.File.WriteAllText(IO.Path.Combine(folder, "top.txt"), "x")
        Assert.True(Utils.deleteFolderContent(folder))
        ' This also shows the folder itself survives the cleanup, since GetFileSystemEntries needs
        ' it to exist.
        Assert.Empty(IO.Directory.GetFileSystemEntries(folder))
    End Sub

    <Fact>
    Public Sub activationDataKeepsASingleUsbCode()
        Dim data As New SendData With {.usb_codes = New List(Of String) From {"USB0001"}}
        ' The field follows its separator, and the single code is written with a trailing space.
        Assert.Contains("&usb_codes=USB0001 ", Utils.serializeObject(data, "&"))
    End Sub

    <Fact>
    Public Sub installationCodeHoldsControlCharacterHardwareTimeAndChecksum()
        Dim virtualLicence As New License()
        virtualLicence.time = HardwareHelper.readTimestamp()
        Dim virtualCode As String = New InstallationCodeBuilder().buildInstallationCode(virtualLicence, New SendData())
        Assert.Equal(16, virtualCode.Length)
        Assert.Equal("Y"c, virtualCode(0))
        Assert.Equal(Utils.base36CheckSum(virtualCode.Substring(0, 14)), virtualCode.Substring(14))
        ' Only the first ten characters are compared across two builds for the same licence and
        ' data.
        Assert.Equal(virtualCode.Substring(0, 10), New InstallationCodeBuilder().buildInstallationCode(virtualLicence, New SendData()).Substring(0, 10))

        Dim pcLicence As New License()
        pcLicence.hardwareCheckType = License.HardwareCheckTypeE.PC
        ' Five hours after 1 January 2010.
        pcLicence.time = "1262322000"
        Dim hardware As New SendData With {.mac_address = "00:00:00:00:00:FF", .volume_id = "9KS49T2707RL"}
        ' With a PC check the first character is "A" instead of the "Y" of the default licence,
        ' and the volume id's last four characters, 07RL, show up at positions seven to ten.
        Assert.Equal("AAAAHD07RLAAAFJY", New InstallationCodeBuilder().buildInstallationCode(pcLicence, hardware))
    End Sub

    <Fact>
    Public Sub licenceServerRefusesEveryOperationAndAnswersTheProbe()
        Dim lm As LicenseManager = unlicensed("TS1", SERVER & "licence")
        lm.license = New License()
        lm.license.serial = "TS1A-AAAA-AAAA-AAAA"
        Dim web As New WebActivation()

        ' Activation, check and deactivation are each sent with the same made-up installation
        ' code.
        For Each reply As ServerReply In {web.requestActivation(lm.license, "AAAAAAAAAAAAAAAA", lm.sendData),
                                          web.requestCheck(lm.license, "AAAAAAAAAAAAAAAA", lm.sendData),
                                          web.requestDeactivation(lm.license, "AAAAAAAAAAAAAAAA", lm.sendData)}
            Assert.Equal(ServerReply.ROLLBACK, reply.action)
            Assert.Equal("Licenza non riconosciuta dal server.", reply.message)
        Next
        Assert.True(Utils.IsConnectionAvailable())

        ' Only building a manager with a dead URL changes what IsConnectionAvailable probes, so
        ' the URL a manager gets is kept where that shared check reads it.
        unlicensed("TS1", DEAD_SERVER & "licence")
        Assert.False(Utils.IsConnectionAvailable())
    End Sub

    <Fact>
    Public Sub insertSerialPageChecksTheUserDataAndClosingLeavesNoLicence()
        Dim lm As LicenseManager = unlicensed("TS1")
        lm.license = New License()
        Dim page As New WizardInsertSerial()
        Using host As New FormMain With {.firstStep = page}
            host.Show()
            page.TextBoxSerialCode.Serial = "TS1AAAAAAAAAAAAA"
            Assert.False(page.ImageButtonNext.Enabled)

            ' The button is disabled, but the direct OnClick still runs the handler, whose own
            ' checks then report the missing name.
            click(page.ImageButtonNext)
            Assert.Equal("Inserire nome e cognome.", page.Controls.OfType(Of WizardMessageError)().First().message)
            page.TextBoxUser.Text = "Mario"
            page.TextBoxSurname.Text = "Rossi"
            ' There is no "@" or domain, so the address check must refuse it.
            page.TextBoxEMail.Text = "mario.rossi"
            click(page.ImageButtonNext)
            Assert.Equal("Indirizzo e-mail non valido.", page.Controls.OfType(Of WizardMessageError)().First().message)
        End Using

        ' It starts as True, so False afterwards proves that checkLicense itself returned False.
        Dim licensed As Boolean = True
        ' checkLicense runs on this thread while closingWindow's watcher reads which page the
        ' wizard shows and closes it, ending the modal run.
        Dim shown As String = closingWindow(GetType(FormMain), Sub() licensed = lm.checkLicense(),
                                            Function(f) DirectCast(f, FormMain).currentPanel.GetType().Name)
        Assert.Equal("WizardInsertSerial", shown)
        Assert.False(licensed)
    End Sub

    <Fact>
    Public Sub termsPageArrowsScrollToTheLastLineAndBack()
        Dim page As New WizardApprove()
        Using host As New FormMain With {.firstStep = page}
            host.Show()
            For i As Integer = 1 To 5
                ' Five clicks on the downward arrow are enough to reach the end of the terms text.
                click(page.ImageButton1)
            Next
            Dim tb As TextBox = page.TextBoxLicense
            Assert.Equal(1.0F, page.ImageScrollBar.value)
            Assert.True(tb.SelectionStart > 0)
            ' No line feed after the caret means it sits on the last line.
            Assert.DoesNotContain(vbLf, tb.Text.Substring(tb.SelectionStart))
            For i As Integer = 1 To 5
                click(page.ImageButtonSu)
            Next
            Assert.Equal(0, tb.SelectionStart)
        End Using
    End Sub

    <Fact>
    Public Sub onlineActivationShowsTheRefusalWholeAndItsCloseButtonGoesBackToSerialEntry()
        Dim lm As LicenseManager = unlicensed("TS1", SERVER & "licence")
        lm.license = New License()
        lm.license.serial = "TS1A-AAAA-AAAA-AAAA"
        Dim serialPage As New WizardInsertSerial()
        Dim activation As New WizardOnlineActivation()
        Using host As New FormMain With {.firstStep = serialPage}
            host.Show()
            serialPage.OnNextStep(EventArgs.Empty, activation)
            Dim refusal As WizardMessageError = Nothing
            ' Polls for up to about ten seconds, pumping messages with DoEvents so the reply can
            ' reach the page. If no refusal shows, refusal stays Nothing and the next assertion
            ' fails.
            For i As Integer = 1 To 100
                Application.DoEvents()
                refusal = activation.Controls.OfType(Of WizardMessageError)().FirstOrDefault()
                If refusal IsNot Nothing Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.Equal("Licenza non riconosciuta dal server.", refusal.message)
            ' The first and last characters lie on the same line, so the message fits whole
            ' without wrapping.
            Assert.Equal(refusal.TextBox1.GetLineFromCharIndex(0), refusal.TextBox1.GetLineFromCharIndex(refusal.message.Length - 1))

            click(refusal.ImageButtonClose)
            Assert.Same(serialPage, host.currentPanel)
            ' Closing the refusal clears the serial, so the user has to enter it again.
            Assert.Equal("", lm.license.serial)
            ' Shows that the serial page is still usable after the return, since its fields take
            ' focus again.
            serialPage.TextBoxCompany.Focus()
            Application.DoEvents()
            Assert.True(serialPage.TextBoxCompany.Focused)
        End Using
    End Sub

    <Fact>
    Public Sub trialPageCountsTheDaysLeftAndOffersANewLicenceOnceElapsed()
        Dim lm As LicenseManager = unlicensed("TS1")
        lm.license = New License()
        lm.license.demoPeriod = License.LicenseDemoPeriod.DAYS_15
        lm.license.demoLastStartDate = Date.Now.AddDays(-1)
        ' The end date is one day after now, since the last start was one day before.
        lm.license.demoEndDate = lm.license.demoLastStartDate.AddDays(2)
        Dim running As New WizardDemoPeriod()
        Using host As New FormMain With {.firstStep = running}
            host.Show()
            Assert.Equal(lm.license.demoEndDate.ToString("dd/MM/yyyy"), running.LabelPeriod.Text)
            Assert.Equal("3", running.LabelDays.Text)
            Assert.False(running.ImageButtonNewLicense.Visible)
        End Using

        ' An end date in the past leaves no days, and the page then offers a new licence.
        lm.license.demoEndDate = Date.Now.AddDays(-1)
        Dim elapsed As New WizardDemoPeriod()
        Using host As New FormMain With {.firstStep = elapsed}
            host.Show()
            Assert.Equal("0", elapsed.LabelDays.Text)
            Assert.True(elapsed.ImageButtonNewLicense.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub offlinePagesCheckTheirCodesAndDeactivationNeedsALicence()
        Dim lm As LicenseManager = unlicensed("TZ9")
        ' With no licence file, a deactivation without the wizard still returns True.
        Assert.True(lm.deactivateLicense(False))
        ' With True, the same call shows the wizard, which stops on an error page read here.
        Dim message As String = closingWindow(GetType(FormMain), Sub() lm.deactivateLicense(True),
                                              Function(f) DirectCast(DirectCast(f, FormMain).currentPanel, WizardMessageError).message)
        Assert.Equal("Licenza non attivata.", message)

        ' After deactivateLicense, lm.license exists, so its serial can be set directly.
        lm.license.serial = "TZ9A-AAAA-AAAA-AAAA"
        Dim activation As New WizardOffLineActivation()
        Dim noConnection As New NoConnectionFound()
        Using host As New FormMain With {.firstStep = activation}
            host.Show()
            ' Showing the offline page fills in a sixteen-character installation code at once.
            Assert.Equal(16, activation.TextBoxInstallationCode.Serial.Length)
            activation.TextBoxActivationCode.Serial = "AAAAAAAAAAAAAAAA"
            ' An activation code not built for this installation leaves Next disabled.
            Assert.False(activation.ImageButtonNext.Enabled)

            ' The no-connection page is put on the host by hand, only to check that its suggestion
            ' offers the telephone mode.
            host.Controls.Add(noConnection)
            noConnection.BringToFront()
            Assert.Contains("Modalità telefonica.", noConnection.RichTextBoxSuggestion.Text)
        End Using
    End Sub
End Class
