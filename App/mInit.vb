''' <summary>
''' Start of the program: loads the configuration, then runs the wizard or, with /silent, only
''' the integrity check.
''' </summary>
Module mInit
    Public Const SILENT_SWITCH As String = "/silent"

    <STAThread()>
    Public Sub Main(ByVal args As String())
        If Not constants.loadConstants() Then
            MsgBox(constants.err, MsgBoxStyle.Critical)
            Exit Sub
        End If

        If args.Contains(SILENT_SWITCH) Then
            clsWorkflowManager.getInstance().silent = True
            clsWorkflowManager.getInstance().processState()
        Else
            Application.Run(New frmPrincipale())
        End If
    End Sub

    ''' <summary>
    ''' Ends the program from any thread.
    ''' </summary>
    Public Sub [stop]()
        End
    End Sub
End Module
