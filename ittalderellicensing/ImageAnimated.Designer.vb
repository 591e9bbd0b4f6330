Partial Class ImageAnimated
    Inherits System.Windows.Forms.UserControl

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'ImageAnimated
        '
        Me.DoubleBuffered = True
        Me.Name = "ImageAnimated"
        Me.ResumeLayout(False)

    End Sub

End Class
