Imports eEventType = clsWorkflowManager.eEventType
Imports eResponse = clsWorkflowManager.eResponse

''' <summary>
''' The App's operations, run through clsWorkflowManager as frmPrincipale drives it, against the stand-in
''' update server.
''' </summary>
Public Class WorkflowTests
    ''' <summary>
    ''' Every event type reported during this test's runs, in arrival order. Tests check it for
    ''' membership and for its last entry.
    ''' </summary>
    Private ReadOnly _events As New List(Of eEventType)
    ''' <summary>
    ''' The args of each SIGN_REPORT event as strings, one per file the check reported, in report
    ''' order.
    ''' </summary>
    Private ReadOnly _rows As New List(Of String)
    ''' <summary>
    ''' The args of the REQ_VERSION event, that is, the versions offered for the choice.
    ''' </summary>
    Private _versions As Object()
    ''' <summary>
    ''' Read by report when REQ_VERSION arrives, so run must set it before processState starts.
    ''' </summary>
    Private _answer As eResponse
    ''' <summary>
    ''' Stays Nothing unless a test shows a work page. While it is Nothing, no event is forwarded to
    ''' any page.
    ''' </summary>
    Private _workPage As frm_work_screen

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts with the singleton back at
    ''' STARTUP.
    ''' </summary>
    Public Sub New()
        startAtStartup()
    End Sub

    ''' <summary>
    ''' A run that stops before END (a fault, the silent check, a failed test) leaves its last state
    ''' behind, and the next processState call would only clear it.
    ''' </summary>
    Private Shared Sub startAtStartup()
        ' Both fields are non-public, so reflection sets them on the singleton instance.
        For Each name As String In {"_currentState", "_prevState"}
            GetType(clsWorkflowManager).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(clsWorkflowManager.getInstance(), clsWorkflowManager.eStato.STARTUP)
        Next
    End Sub

    ''' <summary>
    ''' One processState call, answering the version choice with answer as frmPrincipale does.
    ''' </summary>
    Private Sub run(ByVal answer As eResponse)
        _answer = answer
        ' The handler is attached only for one call and removed in Finally, even when processState
        ' throws. Otherwise later runs on the singleton would report each event twice into this or
        ' an older test instance.
        AddHandler clsWorkflowManager.getInstance().report, AddressOf report
        Try
            clsWorkflowManager.getInstance().processState()
        Finally
            RemoveHandler clsWorkflowManager.getInstance().report, AddressOf report
        End Try
    End Sub

    Private Sub report(ByVal type As eEventType, ByVal args As Object)
        ' Recorded before any filtering, so _events also holds the page-switching types that are
        ' not forwarded.
        _events.Add(type)
        ' frmPrincipale hands these on to the page shown, the work page during a run.
        If _workPage IsNot Nothing AndAlso Not {eEventType.SHOW_LICENSE, eEventType.REQ_VERSION, eEventType.UI_LOCK, eEventType.UI_UNLOCK, eEventType.END, eEventType.ERROR}.Contains(type) Then
            _workPage.updateUI(type, args)
        End If
        ' For SIGN_REPORT the args are the reported file's relative path, such as "programma.txt".
        If type = eEventType.SIGN_REPORT Then _rows.Add(CStr(args))
        If type = eEventType.REQ_VERSION Then
            _versions = args
            ' Setting userResponse while the event is still being handled is the only answer the
            ' run gets to its version choice.
            clsWorkflowManager.getInstance().userResponse = _answer
        End If
    End Sub

    ''' <summary>
    ''' The tree expected after repairing to ver: the release's tree, except dati/impostazioni.txt.
    ''' That file must keep the user's text, so the release's copy must not overwrite it.
    ''' </summary>
    Private Function repaired(ByVal ver As String) As Dictionary(Of String, String)
        Dim expected As Dictionary(Of String, String) = tree(release(ver))
        expected("dati/impostazioni.txt") = "impostazioni dell'utente"
        Return expected
    End Function

    <Fact>
    Public Sub repairRestoresTheDamagedFilesAndLogsTheOutcome()
        ' True gives a damaged product. The silent test shows this: True yields "file corrotti"
        ' and False yields "Integro.".
        Dim product As String = makeProduct("2.3", True)
        Assert.True(loadConf(conf(SERVER, product)))
        _workPage = New frm_work_screen()
        _workPage.Show()
        ' The work page must be initialised before the run, so that the forwarded updateUI calls
        ' have a list view to fill.
        _workPage.initControl()

        run(eResponse.REPAIR)

        Assert.Equal(New Object() {"2.3", "2.5", "3.0"}, _versions)
        ' Exactly the two damaged files are reported. They are sorted first because the report
        ' order is not part of the check.
        Assert.Equal({"lib/motore.txt", "programma.txt"}, _rows.OrderBy(Function(r) r))
        ' The list view shows one row per reported file, in the same order as the reports.
        Assert.Equal(_rows, _workPage.MyListView1.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
        Assert.All(_workPage.MyListView1.Items.Cast(Of ListViewItem)(), Sub(i) Assert.Equal("installato", i.SubItems(1).Text))
        _workPage.Dispose()
        Assert.Contains(eEventType.SHOW_LICENSE, _events)
        Assert.Equal(eEventType.END, _events.Last())
        Assert.Equal(repaired("2.3"), tree(product))
        ' With current and target both 2.3, operation REPAIR, outcome 0 and message OK, this exact
        ' line must be among those the server appended to its log.
        Assert.Contains("session=" & constants.SESSIONID & "&type=LOG&product=AlfaReader&current=2.3&target=2.3&operation=REPAIR&devres=0&outcome=0&message=OK", IO.File.ReadAllLines(SERVER_LOG))
    End Sub

    <Fact>
    Public Sub updateInstallsTheEnabledVersionAndRemovesWhatItDropped()
        Dim product As String = makeProduct("2.3", False)
        Assert.True(loadConf(conf(SERVER, product)))

        ' The expected tree is 2.5's, although the repair test shows 3.0 in the offered list, so
        ' UPDATE does not install 3.0.
        run(eResponse.UPDATE)

        Dim expected As Dictionary(Of String, String) = repaired("2.5")
        ' dati is a prevent folder: what 2.5 dropped there stays.
        expected("dati/esempio.txt") = IO.File.ReadAllText(IO.Path.Combine(release("2.3"), "dati", "esempio.txt"))
        Assert.Equal(expected, tree(product))
        ' A folder that 2.5 dropped (doc, as the delete-list test shows) goes away, unlike files
        ' in dati.
        Assert.False(IO.Directory.Exists(IO.Path.Combine(product, "doc")))
    End Sub

    <Fact>
    Public Sub cancelLeavesTheProductAsItWas()
        Dim product As String = makeProduct("2.3", True)
        Assert.True(loadConf(conf(SERVER, product)))
        Dim before As Dictionary(Of String, String) = tree(product)

        run(eResponse.CANCEL)

        ' The choice was asked. Answering CANCEL stops the run before the licence is shown and
        ' before any file changes.
        Assert.Contains(eEventType.REQ_VERSION, _events)
        Assert.DoesNotContain(eEventType.SHOW_LICENSE, _events)
        Assert.Equal(before, tree(product))
    End Sub

    <Fact>
    Public Sub everyAlternativePathGetsTheSameRun()
        Dim first As String = makeProduct("2.3", True)
        Dim second As String = makeProduct("2.3", True)
        Assert.True(loadConf(conf(SERVER, first, second)))

        run(eResponse.REPAIR)

        Assert.Equal(repaired("2.3"), tree(first))
        Assert.Equal(repaired("2.3"), tree(second))
        ' Both paths are repaired in one run, with one CLEARALL, so the page is cleared once
        ' rather than once per path. That gives 2 damaged files × 2 paths = 4 rows.
        Assert.Single(_events.Where(Function(e) e = eEventType.CLEARALL))
        Assert.Equal(4, _rows.Count)
    End Sub

    <Fact>
    Public Sub aFaultEndsTheRunWithItsMessage()
        ' Against the dead server the first download, the version list, fails. answeringMessageBox
        ' returns the text of the message box that the fault raises.
        Assert.True(loadConf(conf(DEAD_SERVER, makeProduct("2.3", True))))

        Dim message As String = answeringMessageBox(Sub() run(eResponse.REPAIR))

        Assert.StartsWith("Errore nel download di elenco delle versioni", message)
        Assert.Equal(eEventType.ERROR, _events.Last())
    End Sub

    <Fact>
    Public Sub silentSwitchOnlyReportsTheIntegrity()
        Dim damaged As String = makeProduct("2.3", True)
        Dim before As Dictionary(Of String, String) = tree(damaged)
        ' Main sets silent on the singleton. The Finally clears it so that later runs in other
        ' tests are not silent.
        Dim wm As clsWorkflowManager = clsWorkflowManager.getInstance()
        Try
            writeConf(conf(SERVER, damaged))
            Dim damagedMessage As String = answeringMessageBox(Sub() mInit.Main({mInit.SILENT_SWITCH}))
            ' Needed between the two Main calls: the first silent run stops before END, so the
            ' second would otherwise not start from STARTUP.
            startAtStartup()
            writeConf(conf(SERVER, makeProduct("2.3", False)))
            Dim soundMessage As String = answeringMessageBox(Sub() mInit.Main({mInit.SILENT_SWITCH}))

            Assert.Equal("Attenzione risultano alcuni file corrotti.", damagedMessage)
            Assert.Equal("Integro.", soundMessage)
            ' The silent check only reports, so the damaged product is left untouched.
            Assert.Equal(before, tree(damaged))
        Finally
            wm.silent = False
        End Try
    End Sub

    <Fact>
    Public Sub upgradeOpensTheLicensingWizardAndFailsWithoutALicence()
        Assert.True(loadConf(conf(SERVER, newFolder())))
        ' Starts as True so that the assertion below proves doActivation returned False.
        Dim activated As Boolean = True

        ' The last argument reads the type name of the panel that the licensing FormMain shows
        ' when the window is closed.
        Dim shown As String = closingWindow(GetType(it.talderel.licensing.FormMain), Sub() activated = mCheck.doActivation(False),
                                            Function(f) DirectCast(f, it.talderel.licensing.FormMain).currentPanel.GetType().Name)

        Assert.Equal("WizardInsertSerial", shown)
        Assert.False(activated)
    End Sub
End Class

''' <summary>
''' Configuration, licence page and the lists the update server is made with.
''' </summary>
Public Class ConfigurationAndListTests
    <Fact>
    Public Sub startReadsTheEncryptedConfAndOpensTheWelcomePage()
        ' A configuration that is not XML makes loadConstants fail, so Main shows constants.err in
        ' the message box and returns without opening the wizard.
        writeConf("non è XML")
        Dim message As String = answeringMessageBox(Sub() mInit.Main({}))
        Assert.NotEmpty(constants.err)
        Assert.Equal(constants.err, message)

        ' The values passed to conf come back through the constants after loading, and the prevent
        ' folders come out as {"dati"}.
        Assert.True(loadConf(conf(SERVER, "/prodotto", "/alternativa")))
        Assert.Equal("AlfaReader", constants.PRODOTTO)
        Assert.Equal("/prodotto", constants.LOCALPATH)
        Assert.Equal({"/alternativa"}, constants.ALTERNATIVEPATHS)
        Assert.Equal({"dati"}, constants.HD_FOLDER_PREVENT)

        ' Closing the wizard ends the program, so it is only hidden, and its handler is taken off the
        ' workflow so that the other tests' runs do not drive it.
        Dim failure As Exception = Nothing
        ' Captures any exception raised on the UI thread while the wizard is shown, so the
        ' assertion after Show can catch it.
        Dim onError As Threading.ThreadExceptionEventHandler = Sub(sender, e) failure = e.Exception
        AddHandler Application.ThreadException, onError
        Dim wizard As New frmPrincipale()
        Try
            wizard.Show()
            Assert.Null(failure)
            Dim welcome As frm_welcome_screen = wizard.Controls.OfType(Of frm_welcome_screen)().Single()
            Assert.True(welcome.Visible)
            Assert.Equal(wizard.Panel1.Location, welcome.Location)
            Assert.StartsWith("Benvenuto", welcome.lblText.Text)
        Finally
            RemoveHandler Application.ThreadException, onError
            wizard.Hide()
            ' VB backs the report event with the field reportEvent. Setting it to Nothing drops
            ' every handler, not only frmPrincipale's.
            GetType(clsWorkflowManager).GetField("reportEvent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(clsWorkflowManager.getInstance(), Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub registryLocalpathIsReadFromTheUserHiveThenTheMachineHive()
        Dim userFolder As String = newFolder()
        Dim machineFolder As String = newFolder()
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\TestVendor\User").SetValue("alfareader", userFolder)
        Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\TestVendor\Machine").SetValue("alfareader", machineFolder)

        ' A value in the current user's hive sets LOCALPATH and leaves ADMIN_REQ False.
        Assert.True(loadConf(conf(SERVER, "REG:TestVendor\User")))
        Assert.Equal(userFolder, constants.LOCALPATH)
        Assert.False(constants.ADMIN_REQ)

        ' A value found only in the machine hive sets ADMIN_REQ True.
        Assert.True(loadConf(conf(SERVER, "REG:TestVendor\Machine")))
        Assert.Equal(machineFolder, constants.LOCALPATH)
        Assert.True(constants.ADMIN_REQ)

        ' When neither hive has the key, LOCALPATH keeps the raw REG: string.
        Assert.True(loadConf(conf(SERVER, "REG:TestVendor\Nobody")))
        Assert.Equal("REG:TestVendor\Nobody", constants.LOCALPATH)
    End Sub

    <Fact>
    Public Sub licencePageShowsTheServerTextsAndNeedsEveryConsent()
        Assert.True(loadConf(conf(SERVER, "/prodotto")))
        mCheck.setTargetVersion(mCheck.version.parse("2.3"))
        Using page As New frm_license_screen()
            page.Show()
            Assert.Contains("Contratto di licenza", page.RichTextBox1.Text)
            page.rbtnAgree.Checked = True
            page.rbtnApprovo.Checked = True
            ' Agreeing to both radio choices is not enough, because the privacy notice checkbox
            ' must also be ticked.
            Assert.False(page.enable_nextButton)
            page.chkInformativa.Checked = True
            Assert.True(page.enable_nextButton)
            Assert.Equal(eResponse.ACK, page.response)
        End Using

        ' Against the dead server the texts cannot be fetched, so an error replaces them and
        ' agreement is disabled.
        Assert.True(loadConf(conf(DEAD_SERVER, "/prodotto")))
        Using page As New frm_license_screen()
            page.Show()
            Assert.Contains("Errore nel recupero delle informazioni", page.RichTextBox1.Text)
            Assert.False(page.rbtnAgree.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub versionCheckBarStopsWhenTheCheckEnds()
        Using page As New frm_checkversion_screen()
            page.Show()
            page.updateUI(eEventType.START_GENERIC_PROGRESS, Nothing)
            ' The ticks meanwhile wait for this thread in Invoke.
            Threading.Thread.Sleep(250)
            page.updateUI(eEventType.END_GENERIC_PROGRESS, Nothing)
            Dim values As New List(Of Integer)
            ' Eighty passes of about 10 ms each. The bar is sampled at i = 40 and i = 80, roughly
            ' 400 ms apart, and equal samples mean it no longer moves.
            For i As Integer = 1 To 80
                Application.DoEvents()
                Threading.Thread.Sleep(10)
                If i Mod 40 = 0 Then values.Add(page.MyProgressBar1.Value)
            Next
            Assert.Equal(values(0), values(1))
        End Using
    End Sub

    <Fact>
    Public Sub choicePageKeepsItsOptionsWhenTheSameListIsSetAgain()
        Using page As New frm_choose_screen()
            page.options = New List(Of frm_choose_screen.optionItem) From {New frm_choose_screen.optionItem("Ripara", eResponse.REPAIR)}
            ' The getter's list is extended and set back, so the setter receives the list it
            ' already holds but must still rebuild the two options in order.
            Dim extended As List(Of frm_choose_screen.optionItem) = page.options
            extended.Add(New frm_choose_screen.optionItem("Annulla", eResponse.CANCEL))
            page.options = extended
            Assert.Equal({"Ripara", "Annulla"}, page.GroupBox1.Controls.Cast(Of Control).Select(Function(c) c.Text))
            ' After the rebuild, the selection is expected on the last option, Annulla.
            Assert.Equal(CInt(eResponse.CANCEL), page.selectedId)
        End Using
    End Sub

    <Fact>
    Public Sub referenceListFindsChangedAndMissingFilesOutsideTheIgnoredFolders()
        ' The trailing slash lets folder & relative path form the file paths used below.
        Dim folder As String = makeProduct("2.3", False) & "/"
        Dim list As String = IO.Path.Combine(newFolder(), "list.xml")
        ' The reference list is made from the sound folder before it is damaged, so it holds the
        ' original contents.
        Call New clsSignatureGenerator(folder, list).createCheck("2.3")
        IO.File.AppendAllText(folder & "programma.txt", "modificato")
        IO.File.Delete(folder & "lib/motore.txt")

        Dim reported As New List(Of String)
        Dim size As Long = 0
        Dim check As New clsSignatureGenerator(folder, list)
        AddHandler check.fileReport, Sub(f) reported.Add(f)
        AddHandler check.checkComplete, Sub(failed, folders, total) size = total
        check.checkFile(New List(Of String))

        Assert.Equal({"lib/motore.txt", "programma.txt"}, reported.OrderBy(Function(r) r))
        ' The total equals the two files' sizes in the release. This is what the reference list
        ' recorded, since one of them no longer exists locally.
        Assert.Equal(New IO.FileInfo(release("2.3") & "/lib/motore.txt").Length + New IO.FileInfo(release("2.3") & "/programma.txt").Length, size)

        reported.Clear()
        Dim ignoring As New clsSignatureGenerator(folder, list)
        AddHandler ignoring.fileReport, Sub(f) reported.Add(f)
        ' Files under an ignored folder (lib) are not reported, so only programma.txt remains.
        ignoring.checkFile(New List(Of String) From {"lib"})
        Assert.Equal({"programma.txt"}, reported)
    End Sub

    <Fact>
    Public Sub deleteListNamesWhatTheNewerReleaseDropped()
        Dim list As String = IO.Path.Combine(newFolder(), "delete.xml")

        ' Compares 2.3 with 2.5 and writes the delete list labelled 2.5.
        Call New clsPathCheck().startPathCheck(release("2.3"), release("2.5"), list, "2.5")

        Dim doc As XDocument = XDocument.Load(list)
        Assert.Equal("2.5", doc.Descendants("ver").Single().Value)
        ' Backslashes are turned into slashes before comparing, so the check holds whichever
        ' separator the list uses.
        Assert.Equal({"dati/esempio.txt", "lib/vecchio.txt"}, doc.Descendants("file").Select(Function(e) e.Element("path").Value.Replace("\", "/")).OrderBy(Function(p) p))
        Assert.Equal({"doc"}, doc.Descendants("folder").Select(Function(e) e.Element("path").Value))
    End Sub
End Class
