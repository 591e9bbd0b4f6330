Public Class WizardMessageError

    Private Sub WizardMessageError_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.ImageButtonClose.Focus()
        ' Mono wraps a message set before the box had a handle at the default width; setting
        ' Multiline lays it out again at the box's own width.
        Me.TextBox1.Multiline = True
        AddHandler ImageButtonClose.LostFocus, AddressOf msgButtonOk_lostFocus
    End Sub

    ''' <summary>
    ''' Takes focus back whenever the button loses it, keeping keyboard input on the overlay until
    ''' closed; once the overlay is on no form it lets the focus go.
    ''' </summary>
    Private Sub msgButtonOk_lostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim button As it.talderel.licensing.ImageButton = CType(sender, it.talderel.licensing.ImageButton)

        If button.FindForm() IsNot Nothing Then button.Focus()
    End Sub

    Public Property message() As String
        Get
            Return Me.TextBox1.Text
        End Get
        Set(ByVal value As String)
            Me.TextBox1.Text = value
        End Set
    End Property

End Class
