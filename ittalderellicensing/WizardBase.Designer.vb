Partial Class WizardBase
    Inherits System.Windows.Forms.UserControl

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'WizardBase
        '
        Me.Name = "WizardBase"
        Me.Size = New System.Drawing.Size(580, 451)
        Me.ResumeLayout(False)

    End Sub
End Class
