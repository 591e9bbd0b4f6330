Public Class FormMain

    Private steps As List(Of WizardBase)
    Public currentPanel As WizardBase
    Public firstStep As WizardBase


    Private Sub FormMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        '' trasparenza form
        Me.BackColor = Color.Yellow
        ' Setting TransparencyKey to the back colour makes every yellow pixel see-through.
        ' Anything else painted in that exact yellow will also show as a hole.
        Me.TransparencyKey = Me.BackColor

        ''double buffering il refresh della form
        Me.DoubleBuffered = True

        ''posiziono lo schermo
        Dim x As Integer = Screen.PrimaryScreen.Bounds.Width
        Dim y As Integer = Screen.PrimaryScreen.Bounds.Height
        Dim pt As New Point
        ' This centres the form on the primary screen. For example, (1920 / 2) - 580 / 2 = 670.
        ' "/" yields a Double, which is rounded when stored in the Integer field.
        pt.X = (x / 2) - Me.Width / 2
        pt.Y = (y / 2) - Me.Height / 2

        Me.Location = pt
        steps = New List(Of WizardBase)

        ''--- gestione dei primi passi	
        If firstStep IsNot Nothing Then
            NextStep(Nothing, Nothing, firstStep)
        End If
    End Sub
    ''--- gestione sequenze pagine
    Private Sub NextStep(ByVal sender As Object, ByVal e As EventArgs, ByRef nextPanel As WizardBase)
        ' Only the last panel is removed from Controls. Earlier panels stay in steps so BackToStep
        ' can show them again.
        Me.SuspendLayout()
        ''- rimuovo il panel attuale dal controlsbox
        If steps.Count > 0 Then Me.Controls.Remove(steps(steps.Count - 1))

        ' aggiungo il nuovo panel
        nextPanel.formMain = Me

        AddHandler nextPanel.NextStep, AddressOf NextStep
        AddHandler nextPanel.BackToStep, AddressOf BackToStep

        steps.Add(nextPanel)
        currentPanel = nextPanel

        nextPanel.BackColor = Color.Transparent
        Me.Controls.Add(nextPanel)
        Me.ResumeLayout()
    End Sub
    ''--- torna indietro di n steps
    Private Sub BackToStep(ByVal sender As Object, ByVal e As EventArgs, ByVal type As Type)
        Me.SuspendLayout()

        Dim newSteps As New List(Of WizardBase)
        Dim current As WizardBase = Nothing

        ''- carico gli steps fino a quello che corrisponde al tipo
        For Each [step] In steps
            newSteps.Add([step])

            ' The type must match exactly; a subclass of the requested type does not match. If
            ' nothing matches, newSteps ends up as a full copy, no panel changes and the list is
            ' kept as it was.
            If [step].GetType Is type Then
                current = [step]
                Exit For
            End If
        Next

        If current IsNot Nothing Then
            ' Rimuovo lo step attuale dal controlsbox
            Me.Controls.Remove(steps(steps.Count - 1))

            currentPanel = current
            ''- aggiungo lo step trovato
            Me.Controls.Add(current)
        End If

        steps = newSteps
        Me.ResumeLayout()
    End Sub

End Class
