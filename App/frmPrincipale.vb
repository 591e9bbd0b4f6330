' Runs an installer-style wizard whose screens are child forms kept in order by the nested
' sequence_Panel class, with the Next, Previous and Undo buttons moving through them. The actual
' work runs on a separate STA thread, started the first time the version-check screen is shown.
' That thread reports events through the workflow manager's report event, and updateUI marshals
' them onto the UI thread. Events that need a decision jump to a specific screen and pump messages
' until a Next click sets _response through processBranch. Closing the form or pressing Undo asks
' the manager to stop.
Imports clsWorkflowManager
Public Class frmPrincipale

    Public Sub New()
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        '
        '-------------------------------------
        ' Aggiungere il codice di inizializzazione qui
        _sequence = New sequence_Panel()
        ' The thread is only created here; show_Panel starts it later, so the workflow cannot
        ' begin before the screens exist.
        _workflowThread = New Threading.Thread(AddressOf mainWorkflow)
        ' The apartment state can only be set while the thread is still unstarted, which is why it
        ' is done here.
        _workflowThread.SetApartmentState(Threading.ApartmentState.STA)
        ' The handler runs on whatever thread raises the event, which is why updateUI checks
        ' InvokeRequired.
        AddHandler clsWorkflowManager.getInstance.report, AddressOf workflowReport
        '
        'layout iniziale
        Panel2.Location = New Point(10, 10)
        ' Panel1 has not been moved yet, so this margin uses Panel1's designer X position, not the
        ' 10 set further down.
        Panel2.Width = Me.DisplayRectangle.Width - Panel1.Location.X * 2
        '
        'carica l'eventuale immagine dell'header
        If (My.Resources.ResourceManager.GetObject("HEADER_" + constants.PRODOTTO.ToUpper().Replace("-", "_").Replace(" ", "_")) IsNot Nothing) Then
            ' The resource name comes from the product name, uppercased, with dashes and spaces
            ' turned into underscores. For example, "My-App X" becomes "HEADER_MY_APP_X". The
            ' image is assigned only when such a resource exists.
            Panel2.BackgroundImage = CType(My.Resources.ResourceManager.GetObject("HEADER_" + constants.PRODOTTO.ToUpper().Replace("-", "_").Replace(" ", "_")), System.Drawing.Image)
        End If
        '
        'pannello base per le form
        Panel1.Location = New Point(10, 74)
        ' With X = 10, the width is the client width minus 20, leaving a 10-pixel margin on each
        ' side.
        Panel1.Width = Me.DisplayRectangle.Width - Panel1.Location.X * 2
    End Sub

#Region "code"

    Private _sequence As sequence_Panel = Nothing
    ''' <summary>
    ''' NONE means no answer yet; the wait loops in updateUI spin while it stays NONE.
    ''' </summary>
    Private _response As eResponse = eResponse.NONE
    Private _workflowThread As Threading.Thread = Nothing

    ''' <summary>
    ''' Passing a window handle suspends drawing of that window; passing IntPtr.Zero releases the
    ''' lock.
    ''' </summary>
    Public Declare Function LockWindowUpdate Lib "user32.dll" (ByVal hWndLock As IntPtr) As Boolean

    ''' <summary>
    ''' Ordered list of screen forms with a current index, plus one-shot jump targets that override
    ''' plain forward and backward stepping.
    ''' </summary>
    Private Class sequence_Panel
        Private _lPanel As ArrayList = New ArrayList()
        Private _index As Integer = 0
        ''' <summary>
        ''' -1 means no pending jump; next consumes a valid target and resets it to -1.
        ''' </summary>
        Private _iNextTarget As Integer = -1
        Private _iPrevTarget As Integer = -1
        ''' <summary>
        ''' Linear search by form Name using a case-sensitive compare, through late binding on
        ''' Object. Returns -1 when no form matches.
        ''' </summary>
        Public Function getPanelIndex(ByVal name As String) As Integer
            For ielm As Integer = 0 To _lPanel.Count - 1
                If String.Compare(_lPanel.Item(ielm).Name, name) = 0 Then Return ielm
            Next
            Return -1
        End Function


        Public Function getFormPanel(ByVal name As String) As Form
            For Each o As Object In _lPanel
                If String.Compare(o.Name, name) = 0 Then
                    Return CType(o, Form)
                End If
            Next
            Return Nothing
        End Function
        Public Property iNextTarget() As Integer
            Get
                Return _iNextTarget
            End Get
            Set(ByVal value As Integer)
                _iNextTarget = value
            End Set
        End Property

        Public Property iPrevTarget() As Integer
            Get
                Return _iPrevTarget
            End Get
            Set(ByVal value As Integer)
                _iPrevTarget = value
            End Set
        End Property


        Public Sub addPanel(ByVal formpanel As Form)
            _lPanel.Add(formpanel)
        End Sub

        Public ReadOnly Property current_panel() As Form
            Get
                ' The list must be non-empty and the index in range, otherwise the ArrayList
                ' access throws.
                Return CType(_lPanel.Item(_index), Form)
            End Get
        End Property

        Public ReadOnly Property first_panel() As Form
            Get
                Return CType(_lPanel.Item(0), Form)
            End Get
        End Property

        Public ReadOnly Property last_panel() As Form
            Get
                Return CType(_lPanel.Item(_lPanel.Count - 1), Form)
            End Get
        End Property

        ''' <summary>
        ''' A pending target within range wins and is cleared; otherwise it steps forward one, and
        ''' it returns False on the last screen. With 6 screens, index 2 and target 4, the index
        ''' becomes 4 and the target -1. A target of -1 falls through to the plain step.
        ''' </summary>
        Public Function [next]() As Boolean
            If _iNextTarget >= 0 And _lPanel.Count > _iNextTarget Then
                _index = _iNextTarget
                _iNextTarget = -1
                Return True
            ElseIf _lPanel.Count - 1 > _index Then
                _index = _index + 1
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Mirrors next: a valid back target wins and is cleared; otherwise it steps back one, and
        ''' it returns False at index 0.
        ''' </summary>
        Public Function previous() As Boolean
            If _iPrevTarget >= 0 And _lPanel.Count > _iPrevTarget Then
                _index = _iPrevTarget
                _iPrevTarget = -1
                Return True
            ElseIf _index > 0 Then
                _index = _index - 1
                Return True
            Else
                Return False
            End If
        End Function
    End Class

    ''' <summary>
    ''' Closing the window asks the worker to stop so the process can end.
    ''' </summary>
    Private Sub frmPrincipale_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'termina il processo
        clsWorkflowManager.getInstance().stopProcessReq()
    End Sub

    Private Sub frmPrincipale_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The order of these additions fixes the indices 0 to 5; processBranch relies on
        ' frm_end_screen being index 4.
        _sequence.addPanel(New frm_welcome_screen())
        _sequence.addPanel(New frm_checkversion_screen())
        _sequence.addPanel(New frm_license_screen)
        _sequence.addPanel(New frm_work_screen())
        _sequence.addPanel(New frm_end_screen())
        _sequence.addPanel(New frm_choose_screen())
        ' The wizard starts on index 0, the welcome screen.
        show_Panel(Nothing, _sequence.current_panel)
    End Sub

    Private Sub mainWorkflow()
        ' The worker thread's whole lifetime is this single call.
        clsWorkflowManager.getInstance().processState()
    End Sub

    Private Sub workflowReport(ByVal type As eEventType, ByVal args As Object)
        updateUI(type, args)
    End Sub

    Private Delegate Sub _doUIThings(ByVal type As eEventType, ByVal args As Object)

    ''' <summary>
    ''' From the worker thread, this re-enters itself through Invoke, which is synchronous. The
    ''' worker therefore stays blocked until the UI handling, including the wait loops below,
    ''' finishes. A disposed or vanished form during Invoke turns into a stop request.
    ''' </summary>
    Private Sub updateUI(ByVal type As eEventType, ByVal args As Object)
        Dim params(1) As Object
        If Me.InvokeRequired Then
            Try
                params(0) = type
                params(1) = args
                Me.Invoke(New _doUIThings(AddressOf updateUI), params)
            Catch ex1 As ObjectDisposedException
                clsWorkflowManager.getInstance().stopProcessReq()
            Catch ex2 As NullReferenceException
                clsWorkflowManager.getInstance().stopProcessReq()
            End Try
        Else
            Select Case type
                Case eEventType.SHOW_LICENSE
                    '
                    'salta direttamente alla schermata di richiesta seriale
                    _sequence.iNextTarget = _sequence.getPanelIndex("frm_license_screen")
                    If _sequence.next = True Then
                        _response = eResponse.NONE
                        show_Panel(Nothing, _sequence.current_panel)
                        'the user cannot come back by himself: if necessary, it will be the 
                        'workflow manager that will send the previous command
                        cmdPrevious.Enabled = False
                    End If

                    ' Keeps the UI alive while waiting. The Next click runs inside DoEvents, and
                    ' processBranch sets _response, which ends the loop.
                    While (_response = eResponse.NONE)
                        Application.DoEvents()
                        Threading.Thread.Sleep(500)
                    End While
                Case eEventType.REQ_VERSION
                    '
                    'estrae dai dati e costruisce un pannello con le opzione che sono
                    Dim lOpt As New List(Of frm_choose_screen.optionItem)
                    ' args is used as an array: item 0 is the current version, and items 1 and 2
                    ' are optional newer versions that may be Nothing. Annulla is always added
                    ' last.
                    lOpt.Add(New frm_choose_screen.optionItem("Ripara la versione corrente: " + args(0).ToString, eResponse.REPAIR))

                    If args(1) IsNot Nothing Then
                        lOpt.Add(New frm_choose_screen.optionItem("Aggiorna alla versione " + args(1).ToString, eResponse.UPDATE))
                    End If

                    If args(2) IsNot Nothing Then
                        lOpt.Add(New frm_choose_screen.optionItem("Aggiorna alla versione " + args(2).ToString + " (richiede codice di licenza)", eResponse.UPGRADE))
                    End If


                    '
                    'chiede di interrompere l'operazione
                    lOpt.Add(New frm_choose_screen.optionItem("Annulla", eResponse.CANCEL))


                    '
                    'mostra le possibilità all'utente
                    CType(_sequence.getFormPanel("frm_choose_screen"), frm_choose_screen).options = lOpt
                    ' The options must be assigned before the jump, so the choose screen has them
                    ' when show_Panel calls initControl.
                    _sequence.iNextTarget = _sequence.getPanelIndex("frm_choose_screen")
                    If _sequence.next = True Then
                        _response = eResponse.NONE
                        show_Panel(Nothing, _sequence.current_panel)
                        'the user cannot come back by himself: if necessary, it will be the 
                        'workflow manager that will send the previous command
                        cmdPrevious.Enabled = False
                    End If

                    While (_response = eResponse.NONE)
                        Application.DoEvents()
                        Threading.Thread.Sleep(500)
                    End While

                    ' The choice is handed to the manager before Invoke returns, so the blocked
                    ' worker sees it when it resumes.
                    clsWorkflowManager.getInstance.userResponse = _response
                Case eEventType.UI_LOCK
                    ' Disables the whole window, buttons and panels alike, until UI_UNLOCK
                    ' arrives.
                    Me.Enabled = False
                Case eEventType.UI_UNLOCK
                    Me.Enabled = True
                    Me.Show()
                    Me.BringToFront()
                Case eEventType.ERROR
                    'visualizzazione sull'ultimo pannello accessibile
                    CType(_sequence.current_panel, frm_Base_form).reset()
                    CType(_sequence.current_panel, frm_Base_form).updateUI(type, args)
                Case eEventType.END
                    '
                    'aggiorna il messaggio con lo stato di errore o meno
                    _sequence.iNextTarget = _sequence.getPanelIndex("frm_end_screen")
                    If _sequence.next = True Then
                        show_Panel(Nothing, _sequence.current_panel)
                        ' An empty mCheck.lFile counts as success. Otherwise the message reports
                        ' how many files are still missing or corrupt.
                        If mCheck.lFile.Count = 0 Then
                            CType(_sequence.getFormPanel("frm_end_screen"), frm_end_screen).updateLabel("Procedura terminata correttamente." & vbCrLf _
                                                 & constants.PRODOTTO & " aggiornato alla versione " & mCheck.release & vbCrLf & _
                                                 "Si consiglia di riavviare il sistema.", True)
                        Else
                            CType(_sequence.getFormPanel("frm_end_screen"), frm_end_screen).updateLabel("Errore nella procedura." + vbCrLf + "Aggiornameto / ripristino non completato correttamente." + vbCrLf + "Permangono " + mCheck.lFile.Count.ToString() + " files corrotti o non installati.", False)
                        End If
                        cmdPrevious.Enabled = False
                        ' The button is relabelled, but a click still only calls stopProcessReq.
                        cmdUndo.Text = "Fine"
                    Else
                        '
                        'se non ci riesce chiude la form
                        Me.Close()
                    End If

                    Exit Sub
                Case Else
                    ' Any other event type is forwarded to the current screen's own updateUI.
                    CType(_sequence.current_panel, frm_Base_form).updateUI(type, args)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Embeds a screen form inside the main window at Panel1's place, then sets the three buttons
    ''' from that screen's enable flags. Callers that disable cmdPrevious afterwards override that
    ''' flag.
    ''' </summary>
    Private Sub show_Panel(ByVal sender As Object, ByRef formpanel As Form)
        'fa in modo che non vi siano ridisegni
        LockWindowUpdate(Me.Handle)
        '
        ' cerca il pannello se esiste,
        ' lo rimuove dalla form principale
        If Controls.Contains(formpanel) Then
            ' Removing and re-adding the form makes it the newest control, and BringToFront keeps
            ' it above Panel1.
            Controls.Remove(formpanel)
        End If
        '
        ' imposta le proprietà
        With CType(formpanel, frm_Base_form)
            .TopLevel = False
            .Parent = Me
            .Location = Panel1.Location
            .Size = Panel1.Size
            ' initControl runs every time a screen is shown, not just the first time.
            .initControl()
            .Visible = True
            ' abilita / disabilita i diversi tasti di comando
            cmdNext.Enabled = .enable_nextButton
            cmdPrevious.Enabled = .enable_previousButton
            cmdUndo.Enabled = .enable_undoButton
        End With
        '
        ' lo aggiunge alla form principale
        Controls.Add(formpanel)
        formpanel.BringToFront()
        '
        'ribilita i ridisegni
        LockWindowUpdate(IntPtr.Zero)
        '
        'se si è arrivati al controllo delle versioni, ne fa partire
        'il rendering
        If TypeOf _sequence.current_panel Is frm_checkversion_screen And _workflowThread.ThreadState = Threading.ThreadState.Unstarted Then
            _workflowThread.Start()
        End If
    End Sub

    Private Sub cmdNext_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdNext.MouseUp
        ' se il pannello attuale richiede una scelta,
        ' la registra prima di passare al pannello successivo
        If TypeOf _sequence.current_panel Is frm_choose_screen Or TypeOf _sequence.current_panel Is frm_license_screen Then
            Me.processBranch(CType(_sequence.current_panel, frm_Base_form))
            _sequence.next()
            ' The screen is shown again even if next returned False.
            show_Panel(Nothing, _sequence.current_panel)
        Else
            ' imposta la prossima schermata come target possibile
            If _sequence.next() Then
                Me.show_Panel(Nothing, _sequence.current_panel)
            End If
        End If
    End Sub

    Private Sub cmdPrevious_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdPrevious.MouseUp
        ' Redraws only when the index actually moved.
        If _sequence.previous() = True Then
            show_Panel(Nothing, _sequence.current_panel)
        End If
        '
    End Sub

    Private Sub cmdUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUndo.Click
        'ferma il processo
        clsWorkflowManager.getInstance().stopProcessReq()
    End Sub
    ''' <summary>
    ''' Reads the answer from the current screen rather than from sender; both callers pass the
    ''' current screen.
    ''' </summary>
    Private Sub processBranch(ByRef sender As frm_Base_form)
        ' se il caller è frm_choose_screen, deduce che la scelta è stata fatta.
        ' la registra in _response
        If TypeOf sender Is frm_choose_screen Then
            _response = CType(_sequence.current_panel, frm_choose_screen).selectedId()
            If _response = eResponse.CANCEL Then
                CType(_sequence.getFormPanel("frm_end_screen"), frm_end_screen).lblText.Text = "Operazione annullata."
                ' 4 is the index of frm_end_screen given by the load order, so Cancel leads to the
                ' end screen with the cancellation text.
                _sequence.iNextTarget = 4
            Else
            End If
        ElseIf TypeOf sender Is frm_license_screen Then
            ' se non è un frm_choose_screen è un frm_license_screen.
            ' Registra la decisione
            _response = CType(_sequence.current_panel, frm_license_screen).response
        End If
    End Sub

#End Region
End Class
