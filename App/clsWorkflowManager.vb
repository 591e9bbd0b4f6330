''' <summary>
''' Runs a single shared instance as a state machine that checks, downloads and installs program
''' files through the mCheck routines, and reports every step to the UI through the one report
''' event. processState handles the current eStato, picks the next state and calls itself until a
''' state exits or fails to move on. Errors raised by mCheck arrive through check_errore, which
''' switches the state to FAULTED; the many "not FAULTED" guards keep a later assignment from hiding
''' that fault. When the user must pick a version, the run stops, the UI sets userResponse, and
''' processState is called again from STARTUP to act on the choice.
''' </summary>
Public Class clsWorkflowManager
    ''' <summary>
    ''' Single channel to the UI; the type of args depends on the event: an Integer, a String, an
    ''' Object array, an eStato, or Nothing.
    ''' </summary>
    Public Event report(ByVal type As eEventType, ByVal args As Object)
    Private Enum eBranchType
        NONE = 0
        VERSIONS = 1
    End Enum
    ''' <summary>
    ''' The numeric order matters: stopProcessReq treats any value above VERSET as a run in
    ''' progress, and that includes BRANCH, FAULTED and END.
    ''' </summary>
    Public Enum eStato
        STARTUP = 0
        LICENSE_SHOW = 1
        VERLISTDOWNLOAD = 2
        VERSET = 3
        LICENSE_MANAGER = 4
        DELLISTDOWNLOAD = 5
        CLEANUP = 6
        DEFDOWNLOAD = 7
        CHECKFILEDIFF = 8
        FILESDOWNLOAD = 9
        INSTALL_FILES = 10
        FAULTED = 11
        FINALCHECK = 12
        BRANCH = 13
        [END] = 14
    End Enum
    ''' <summary>
    ''' The user's answer to REQ_VERSION, set through userResponse; BRANCH reads it and then clears
    ''' it.
    ''' </summary>
    Public Enum eResponse
        NONE = 0
        REPAIR = 1
        UPDATE = 2
        UPGRADE = 3
        CANCEL = 4
        ACK = 5
    End Enum
    Public Enum eEventType
        START_OP = 0
        SHOW_LICENSE = 1
        SIGN_REPORT = 2
        SIGN_PROGRESS = 3
        SIGN_FINISHED = 4
        DOWN_PROGRESS = 5
        DOWN_FINISHED = 6
        INSTALL_PROGRESS = 7
        START_GENERIC_PROGRESS = 8
        END_GENERIC_PROGRESS = 9
        REQ_LICENSE = 10
        REQ_VERSION = 11
        UI_LOCK = 12
        UI_UNLOCK = 13
        CLEARALL = 14
        [END] = 15
        [ERROR] = 16
    End Enum

#Region "Singleton"
    Private Shared _thisInstance As clsWorkflowManager = Nothing
    ''' <summary>
    ''' Created lazily on first call; the constructor is Protected, so the mCheck handlers below are
    ''' attached once for the single instance.
    ''' </summary>
    Public Shared Function getInstance() As clsWorkflowManager
        If _thisInstance Is Nothing Then
            _thisInstance = New clsWorkflowManager
        End If
        Return _thisInstance
    End Function
    Protected Sub New()
        ' These handlers only forward mCheck events to report, except errore, which also changes
        ' the workflow state.
        AddHandler mCheck.errore, AddressOf check_errore
        AddHandler mCheck.download_progress, AddressOf down_progress
        AddHandler mCheck.download_finished, AddressOf down_finished
        AddHandler mCheck.sign_fileReport, AddressOf sign_report
        AddHandler mCheck.sign_finished, AddressOf sign_finished
        AddHandler mCheck.sign_progress, AddressOf sign_progress
    End Sub
#End Region
    ''' <summary>
    ''' Compared with _currentState at the start of processState to notice a state that did not
    ''' advance.
    ''' </summary>
    Private _prevState As eStato = eStato.STARTUP
    Private _currentState As eStato = eStato.STARTUP
    ''' <summary>
    ''' Filled by check_errore, shown in the FAULTED state, and written to the log by
    ''' stopProcessReq.
    ''' </summary>
    Private _serror As String = String.Empty
    Private _branch As eBranchType = eBranchType.NONE
    Private _bSilent As Boolean = False
    Private _response As eResponse = eResponse.NONE
    Private _prevResponse As eResponse = eResponse.NONE
    ''' <summary>
    ''' Set by the AR3 path and by UPGRADE; it sends LICENSE_SHOW on to LICENSE_MANAGER instead of
    ''' DELLISTDOWNLOAD.
    ''' </summary>
    Private _bLicReq As Boolean = False
    ''' <summary>
    ''' No code in this class changes it, so with the RemoveAt in END each pass uses the first
    ''' remaining alternative path.
    ''' </summary>
    Private _iAlternativePathsIndex As Integer = 0
    Private _bSkipLicenseShow As Boolean = False
    Private _bFaulted As Boolean = False

    Private Sub check_errore(ByVal serrore As String)
        ' This may happen in the middle of an mCheck call; the step that made the call then sees
        ' FAULTED and does not move the state on.
        _currentState = eStato.FAULTED
        _serror = serrore
    End Sub
    Private Sub down_progress(ByVal value As Integer)
        If Not _bSilent Then
            ' Clamps to 0..100, so 130 becomes 100 and -5 becomes 0.
            If value > 100 Then value = 100
            If value < 0 Then value = 0
            'prefixo  index della riga per rielaborare il report
            Select Case _currentState
                Case eStato.DELLISTDOWNLOAD
                    RaiseEvent report(eEventType.DOWN_PROGRESS, {-1, value})
                Case eStato.DEFDOWNLOAD
                    RaiseEvent report(eEventType.DOWN_PROGRESS, {-1, value})
                Case eStato.FILESDOWNLOAD
                    ' Only file downloads carry a row index and a size; the two list downloads
                    ' send -1 in that slot.
                    RaiseEvent report(eEventType.DOWN_PROGRESS, {downloadedcount, value, CInt(downloadedSize)})
            End Select
        End If
    End Sub
    Private Sub down_finished()
        Select Case _currentState
            Case eStato.DEFDOWNLOAD
            ' Reports a 1-based count of completed files; the DEFDOWNLOAD case is empty, so no
            ' event fires for the list download.
            Case eStato.FILESDOWNLOAD
                If Not _bSilent Then
                    RaiseEvent report(eEventType.DOWN_FINISHED, downloadedcount + 1)
                End If
            ' During install the same finished event from mCheck drives the install progress.
            Case eStato.INSTALL_FILES
                If Not _bSilent Then
                    RaiseEvent report(eEventType.INSTALL_PROGRESS, downloadedcount + 1)
                End If
        End Select
    End Sub
    Private Sub sign_report(ByVal file As String)
        If Not _bSilent Then
            RaiseEvent report(eEventType.SIGN_REPORT, file)
        End If
    End Sub
    ''' <summary>
    ''' The list and size arguments are not used here; only a finished signal goes to the UI.
    ''' </summary>
    Private Sub sign_finished(ByVal failedFileList As ArrayList, ByVal folderList As ArrayList, ByVal totalSize As Long)
        If Not _bSilent Then
            RaiseEvent report(eEventType.SIGN_FINISHED, Nothing)
        End If
    End Sub
    Private Sub sign_progress(ByVal value As Integer)
        ' Clamped before the silent check, with the same 0..100 range as down_progress.
        If value > 100 Then value = 100
        If value < 0 Then value = 0
        If Not _bSilent Then
            RaiseEvent report(eEventType.SIGN_PROGRESS, value)
        End If
    End Sub
    ''' <summary>
    ''' Each call handles one state and then recurses at the end of the Select; the chain stops at
    ''' an Exit Sub, or at the next call if the state did not change.
    ''' </summary>
    Public Sub processState()
        ' prevent double running processes
        If _currentState = _prevState And _currentState <> eStato.STARTUP Then
            _currentState = eStato.STARTUP
            _prevState = _currentState
            'exit if process repeats currentState
        Else
            _prevState = _currentState
            If Not _bSilent Then
                RaiseEvent report(eEventType.START_OP, _currentState)
            End If
            Select Case _currentState
                Case eStato.STARTUP
                    ' A fresh run clears mCheck and the fault flag; this is the only place in the
                    ' class that sets _bFaulted back to False.
                    mCheck.reset()
                    _bFaulted = False

                    If Not _bSilent Then
                        RaiseEvent report(eEventType.START_GENERIC_PROGRESS, Nothing)
                    End If
                    mCheck.checkPath()
                    If Not _bSilent Then
                        RaiseEvent report(eEventType.END_GENERIC_PROGRESS, Nothing)
                    End If
                    If _currentState <> eStato.FAULTED Then
                        _currentState = eStato.VERLISTDOWNLOAD
                    End If
                Case eStato.VERLISTDOWNLOAD
                    mCheck.getVersionList()
                    If _currentState <> eStato.FAULTED Then
                        _currentState = eStato.VERSET
                    End If
                Case eStato.VERSET
                    'If AH2 -> AR3 check if update is needed
                    'NOTA (cond1 and cond2) and cond3 serve a disabilitare AR3 e fare la scelta update solo/repair update (con licenza) solo per i clienti
                    If (String.Compare(constants.TARGET, "ar3") = 0) And (mCheck.currentVersion.major = 2) Then 'caso AR3
                        Dim v As New mCheck.version 'istanzio la versione di arrivo
                        v.major = 3
                        v.minor = 0
                        v.flavour = mCheck.currentVersion.flavour 'copio il flavour dalla versione di partenza
                        mCheck.setTargetVersion(v)

                        'necessario un controllo sullo spazio disponibile
                        If Not mCheck.checkFreeSpace(mCheck.targetVersion) Then
                            ' If there is not enough space the state stays VERSET, so the repeat
                            ' guard ends the run without raising an error.
                            Exit Select
                        End If
                        _bLicReq = True
                        If _currentState <> eStato.FAULTED Then
                            _currentState = eStato.LICENSE_SHOW
                        End If
                    Else 'nel caso non AR3 continuo il flusso come prima
                        ' Every other case goes to BRANCH, where the version to install is chosen.
                        _branch = eBranchType.VERSIONS
                        _currentState = eStato.BRANCH
                    End If
                Case eStato.BRANCH
                    Select Case _branch
                        Case eBranchType.VERSIONS
                            'check if host has enabled the next higher supported version of tSuite
                            'if so install it
                            'else propose silent upgrade and a license upgrade 
                            If _bSilent Then
                                mCheck.setTargetToCurrentVersion()
                                If _currentState <> eStato.FAULTED Then
                                    _currentState = eStato.LICENSE_SHOW
                                End If
                            Else
                                Dim vEnabled As mCheck.version = mCheck.lastEnabled
                                Dim vLast As mCheck.version = mCheck.last
                                Dim strEUp As String = Nothing
                                Dim strUp As String = Nothing
                                'request mgmt
                                If vEnabled.major = mCheck.currentVersion.major Then
                                    If vEnabled.minor > mCheck.currentVersion.minor Then
                                        strEUp = vEnabled.major.ToString + "." + vEnabled.minor.ToString
                                    End If
                                ElseIf vEnabled.major > mCheck.currentVersion.major Then
                                    strEUp = vEnabled.major.ToString + "." + vEnabled.minor.ToString
                                End If
                                ' Within the same major, strUp stays Nothing when last equals
                                ' lastEnabled (for example both 2.5), so the same version is not
                                ' offered twice. A higher major is always offered.
                                If vLast.major = mCheck.currentVersion.major And (vLast.major <> vEnabled.major Or vLast.minor <> vEnabled.minor) Then
                                    If vLast.minor > mCheck.currentVersion.minor Then
                                        strUp = vLast.major.ToString + "." + vLast.minor.ToString
                                    End If
                                ElseIf vLast.major > mCheck.currentVersion.major Then
                                    strUp = vLast.major.ToString + "." + vLast.minor.ToString
                                End If
                                'run this only once per request cycle
                                If _response = eResponse.NONE Then
                                    ' The payload is {current "major.minor", strEUp, strUp}; a
                                    ' Nothing entry means no such offer.
                                    RaiseEvent report(eEventType.REQ_VERSION, {mCheck.currentVersion.major.ToString + "." + mCheck.currentVersion.minor.ToString, strEUp, strUp})
                                End If
                                'versioni disponibili con mCheck.last se rispetta la vers major di partenza

                                'with global _response var launch the requested action
                                Select Case _response
                                    Case eResponse.UPDATE
                                        mCheck.setTargetVersion(vEnabled)
                                        ' verifill space for version 
                                        If Not mCheck.checkFreeSpace(mCheck.targetVersion) Then
                                            Exit Select
                                        End If
                                        If _currentState <> eStato.FAULTED Then
                                            _currentState = eStato.LICENSE_SHOW
                                        End If
                                    ' Repair reinstalls the current version, with no space check
                                    ' and no license request.
                                    Case eResponse.REPAIR
                                        mCheck.setTargetVersion(mCheck.currentVersion)
                                        If _currentState <> eStato.FAULTED Then
                                            _currentState = eStato.LICENSE_SHOW
                                        End If
                                    ' An upgrade to the newest version also needs license
                                    ' activation.
                                    Case eResponse.UPGRADE
                                        mCheck.setTargetVersion(vLast)
                                        If Not mCheck.checkFreeSpace(mCheck.targetVersion) Then
                                            Exit Select
                                        End If
                                        _bLicReq = True
                                        If _currentState <> eStato.FAULTED Then
                                            _currentState = eStato.LICENSE_SHOW
                                        End If
                                End Select
                            End If
                    End Select
                    ' CANCEL, ACK and NONE leave the state unchanged, so the guard ends the run.
                    ' The answer is kept in _prevResponse for the log and for replay in END.
                    _branch = eBranchType.NONE
                    'keep last response
                    _prevResponse = _response
                    'clear last response
                    _response = eResponse.NONE
                Case eStato.LICENSE_SHOW
                    ' Raised even in silent mode; only the alternative-path rerun suppresses it.
                    If Not _bSkipLicenseShow Then
                        RaiseEvent report(eEventType.SHOW_LICENSE, Nothing)
                    End If
                    If _bLicReq Then
                        If _currentState <> eStato.FAULTED Then
                            _currentState = eStato.LICENSE_MANAGER
                        End If
                    Else
                        If _currentState <> eStato.FAULTED Then
                            _currentState = eStato.DELLISTDOWNLOAD
                        End If
                    End If
                Case eStato.LICENSE_MANAGER
                    ' check if tUsb
                    RaiseEvent report(eEventType.UI_LOCK, Nothing)
                    ' Activation mode depends on LOCALPATH being exactly "USB".
                    Dim bUsb As Boolean = String.Compare(constants.LOCALPATH, "USB") = 0
                    If Not mCheck.doActivation(bUsb) Then
                        'activate usb file
                        mInit.stop()
                        Exit Sub
                    End If
                    RaiseEvent report(eEventType.UI_UNLOCK, Nothing)
                    If _currentState <> eStato.FAULTED Then
                        _currentState = eStato.DELLISTDOWNLOAD
                    End If
                Case eStato.DELLISTDOWNLOAD
                    ' Marks slot 0, which getTimeElapsed(0) reads in END and FAULTED.
                    mCheck.timeMark(0)
                    mCheck.getDeleteList()
                    If _currentState <> eStato.FAULTED Then
                        _currentState = eStato.DEFDOWNLOAD
                    End If
                Case eStato.CLEANUP
                Case eStato.DEFDOWNLOAD
                    ' File cleanup and counter reset come before getFileList, so the counts used
                    ' in progress events start from zero.
                    mCheck.cleanfiles()
                    mCheck.resetCounters()
                    mCheck.getFileList()

                    If _currentState <> eStato.FAULTED Then
                        _currentState = eStato.CHECKFILEDIFF
                    End If
                Case eStato.CHECKFILEDIFF
                    ' In silent mode this is a check-only run: it reports whether lFile holds
                    ' corrupt entries and stops here without downloading.
                    mCheck.checkFileListHash()
                    If _bSilent Then
                        If _currentState <> eStato.FAULTED And Not mCheck.lFile Is Nothing Then 'Se non è stato rollbackkato
                            If mCheck.lFile.Count > 0 Then
                                MsgBox("Attenzione risultano alcuni file corrotti.", MsgBoxStyle.Exclamation, constants.TITLE)
                                ' These exits leave the state at CHECKFILEDIFF, so the next
                                ' processState call hits the repeat guard and resets.
                                Exit Sub
                            Else
                                MsgBox("Integro.", MsgBoxStyle.Information, constants.TITLE)
                                Beep()
                                Exit Sub
                            End If
                        Else
                            Exit Sub
                        End If
                    Else
                        If _currentState <> eStato.FAULTED Then
                            _currentState = eStato.FILESDOWNLOAD
                        End If
                    End If

                Case eStato.FILESDOWNLOAD
                    ' for each file in list
                    For i = 0 To mCheck.lFile.Count - 1
                        mCheck.downloadfile()
                        If _currentState = eStato.FAULTED Then
                            Exit For
                        End If
                    Next
                    If _currentState <> eStato.FAULTED Then
                        _currentState = eStato.INSTALL_FILES
                    End If
                Case eStato.INSTALL_FILES
                    ' checkFolders runs before any copy, and the copies then follow the same
                    ' per-entry loop as the download.
                    mCheck.checkFolders()
                    For i = 0 To mCheck.lFile.Count - 1
                        mCheck.copyToFinalDestination()
                        If _currentState = eStato.FAULTED Then
                            Exit For
                        End If
                    Next
                    If _currentState <> eStato.FAULTED Then
                        _currentState = eStato.FINALCHECK
                    End If
                Case eStato.FINALCHECK
                    'process list
                    mCheck.lFile.Clear()
                    mCheck.checkFileListHash()

                    If _currentState <> eStato.FAULTED Then
                        _currentState = eStato.END
                    End If
                Case eStato.END 'end WHILE loop
                    ' doPostInstall runs on every pass through END, including those followed by an
                    ' alternative-path rerun.
                    mCheck.doPostInstall()
                    'NOTA tentativo di installazione nei paths alternativi
                    'segnalazione (evento o messagebox?)
                    If constants.ALTERNATIVEPATHS IsNot Nothing AndAlso _iAlternativePathsIndex < constants.ALTERNATIVEPATHS.Count Then
                        mCheck.reset()
                        'pulisco la variabile di cancellazione globale
                        mCheck.checkAlternativePath(_iAlternativePathsIndex)
                        'rimuovo il percorso usato dalla lista
                        constants.ALTERNATIVEPATHS.RemoveAt(_iAlternativePathsIndex)
                        'skip license show
                        _bSkipLicenseShow = True
                        ' Restoring the answer makes BRANCH skip the prompt and repeat the same
                        ' UPDATE/REPAIR/UPGRADE choice for the new path.
                        _response = _prevResponse
                        'clear all
                        If Not _bSilent Then
                            RaiseEvent report(eEventType.CLEARALL, Nothing)
                        End If
                        'go back to to version list download
                        If _currentState <> eStato.FAULTED Then
                            _currentState = eStato.VERLISTDOWNLOAD
                        End If
                    Else
                        'write to log file if applicable
                        '---OP----| DEVRES |--outcome--msg--
                        'current-Update-OK-OK
                        'current-Update-ERROR-USER_STOP
                        'current-Update-ERROR-ERR_MSG
                        mCheck.sendLogData("LOG", _prevResponse.ToString, IIf(mCheck.lFile.Count = 0, 0, 1), IIf(mCheck.lFile.Count = 0, "OK", "final check FAILED"), 0)
                        ' The state goes back to STARTUP while _prevState stays END, so the next
                        ' call starts a new run instead of hitting the guard.
                        _currentState = eStato.STARTUP
                        'calculate DL speed
                        Dim secs As Integer = mCheck.getTimeElapsed(0)
                        Dim size As Long = mCheck.totalSize
                        Dim bytesPerSecond As Single = (size / 1024) / secs
                        If Not _bSilent Then
                            RaiseEvent report(eEventType.END, Nothing)
                        End If
                        Exit Sub
                    End If
                Case eStato.FAULTED
                    ' Clears mCheck and sets _bFaulted, which makes stopProcessReq log _serror.
                    ' The state stays FAULTED, so the next call only resets.
                    mCheck.reset()
                    _bFaulted = True
                    Dim secs As Integer = mCheck.getTimeElapsed(0)
                    If Not _bSilent Then
                        RaiseEvent report(eEventType.ERROR, Nothing)
                    End If
                    If _serror.Length > 0 Then
                        MsgBox(_serror, MsgBoxStyle.Exclamation, constants.TITLE)
                    End If
                    ' write to log file if applicable
                    Exit Sub
            End Select
            ' Tail recursion: the stack grows by one frame per state until an exit or the repeat
            ' guard.
            processState()
        End If
    End Sub
    Public Sub stopProcessReq()
        ' A fault logs its message. Otherwise USER STOP is logged only for states numbered above
        ' VERSET: LICENSE_MANAGER (4) is logged, LICENSE_SHOW (1) is not.
        If _bFaulted Then
            'scrivo nel log _serror come ERR_MSG
            mCheck.sendLogData("LOG", getInstance.get_prevResponse.ToString, 1, _serror, 0)
        ElseIf _currentState > eStato.VERSET Then
            'scrivo nel log USER STOP come ERR_MSG ma solo se siamo dopo lo stato che visualizzala licenza
            'novità, la licenza può ora essere visualizzata 2 volte se si è impiccata l'install
            mCheck.sendLogData("LOG", getInstance.get_prevResponse.ToString, 1, "USER STOP", 0)
        End If
        ' mCheck is reset and there is a short pause before mInit.stop is called.
        mCheck.reset()
        System.Threading.Thread.Sleep(200)
        mInit.stop()
    End Sub

    ''' <summary>
    ''' Read all through processState; it should be set before the first call.
    ''' </summary>
    Public Property silent() As Boolean
        Get
            Return _bSilent
        End Get
        Set(ByVal value As Boolean)
            _bSilent = value
        End Set
    End Property
    ''' <summary>
    ''' The UI sets this after REQ_VERSION and then calls processState again; BRANCH consumes it and
    ''' resets it to NONE.
    ''' </summary>
    Public Property userResponse() As eResponse
        Get
            Return _response
        End Get
        Set(ByVal value As eResponse)
            _response = value
        End Set
    End Property
    ''' <summary>
    ''' The last answer that BRANCH handled, used for log entries and for the alternative-path
    ''' replay.
    ''' </summary>
    ReadOnly Property get_prevResponse() As eResponse
        Get
            Return _prevResponse
        End Get
    End Property
    ReadOnly Property get_response() As eResponse
        Get
            Return _response
        End Get
    End Property
End Class
