''' <summary>
''' Puts each sentence of the label on its own line, centres the label vertically at X 20, and
''' widens it to the form's right edge.
''' </summary>
Public Class frm_welcome_screen

    Public Overrides Sub initControl()
        MyBase.initControl()

        lblText.Text = lblText.Text.Replace(". ", "." & vbNewLine)
        lblText.Update()
        lblText.Location = New Point(20, Me.Height / 2 - lblText.Height / 2)
        lblText.Size = New Size(Me.Size.Width - lblText.Location.X, lblText.Size.Height)
    End Sub
End Class
