''' <summary>
''' Form that shows RTF text in RichTextBox1 and repaints itself whenever the text is set.
''' </summary>
Public Class frmInformativaPrivacy
    Public Property rtf() As String
        Get
            Return RichTextBox1.Rtf
        End Get
        Set(ByVal value As String)
            RichTextBox1.Rtf = value
            Me.Refresh()
        End Set
    End Property
End Class
