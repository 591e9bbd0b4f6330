''' <summary>
''' Lays out a result screen with an icon beside a message, both vertically centred on the form,
''' with the label starting 20 pixels right of the icon and stretched to the form's right edge;
''' updateLabel picks the success or failure icon from bOK, sets the text and repeats the label
''' layout.
''' </summary>
Public Class frm_end_screen

    Public Overrides Sub initControl()
        MyBase.initControl()
        ' Each ". " becomes a period plus line break, so "Done. Restart." shows as two lines.
        lblText.Text = lblText.Text.Replace(". ", "." & vbCrLf)
        lblText.AutoSize = True
        lblText.Update()
        ' With Height 400 and a 100-pixel icon, the icon's top is 150.
        Me.PictureBox1.Location = New Point(PictureBox1.Location.X, CInt(Me.Height / 2 - PictureBox1.Height / 2))
        Me.lblText.Location = New Point(PictureBox1.Right + 20, CInt(Me.Height / 2 - lblText.Height / 2))
        Me.lblText.Width = Me.Size.Width - Me.lblText.Location.X
    End Sub

    Public Sub updateLabel(ByVal s As String, ByVal bOK As Boolean)

        If (bOK) Then
            PictureBox1.Image = My.Resources.SPUNTA_AGGIORNAMENTO
        Else
            PictureBox1.Image = My.Resources.SPUNTA_AGGIORNAMENTO_NEG
        End If
        ' Here the text is shown as given, without the line breaks initControl adds.
        lblText.Text = s
        Me.lblText.Location = New Point(PictureBox1.Right + 20, CInt(Me.Height / 2 - lblText.Height / 2))
        Me.lblText.Width = Me.Size.Width - Me.lblText.Location.X
    End Sub
End Class
