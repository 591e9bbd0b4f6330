Public Class frm_checkversion_screen

    Private _tmr As System.Timers.Timer = Nothing

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        _tmr = New Timers.Timer()
        ' Elapsed runs on a thread-pool thread, which is why tmrUpdate marshals to the UI thread.
        AddHandler _tmr.Elapsed, AddressOf timer_elapsed

        Me.MyProgressBar1.Style = ProgressBarStyle.Continuous
        '
        'determinazione posizioni progress bar
        '
        Me.MyProgressBar1.Width = Me.Width - (Me.MyProgressBar1.Location.X * 2)

        Me.Label1.Width = Me.Width - (Me.Label1.Location.X * 2)
    End Sub

    Public Overrides Sub updateUI(type As clsWorkflowManager.eEventType, args As Object)
        Select Case type
            Case clsWorkflowManager.eEventType.START_GENERIC_PROGRESS
                Me.enable_nextButton = False
                Me.enable_previousButton = False

                _tmr.Interval = 100
                _tmr.Start()
            Case clsWorkflowManager.eEventType.END_GENERIC_PROGRESS
                _tmr.Stop()
                Me.MyProgressBar1.Value = 0
        End Select
    End Sub

    ''' <summary>
    ''' Adds 10 every 100 ms with a cap at 100, so the bar fills in about a second and stays full
    ''' until END_GENERIC_PROGRESS sets it to 0.
    ''' </summary>
    Private Sub timer_elapsed(ByVal sender As Object, ByVal e As EventArgs)
        Me.tmrUpdate()
        ' Restarted only while no END_GENERIC_PROGRESS has stopped it in the meantime.
        If _tmr.Enabled Then
            _tmr.Interval = 100
            _tmr.Start()
        End If
    End Sub

    Private Delegate Sub _tmrUpdate()

    Private Sub tmrUpdate()
        If Me.InvokeRequired Then
            Dim x As New _tmrUpdate(AddressOf tmrUpdate)
            Me.Invoke(x)
        Else
            Me.MyProgressBar1.Value = IIf((Me.MyProgressBar1.Value + 10) > 100, 100, (Me.MyProgressBar1.Value + 10))
        End If

    End Sub

End Class
