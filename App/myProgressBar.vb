''' <summary>
''' ProgressBar that also carries a caption in txt.
''' </summary>
Public Class myProgressBar
    Inherits ProgressBar

    Private _txt As String = String.Empty

    Public Property txt() As String
        Get
            Return _txt
        End Get
        Set(ByVal value As String)
            _txt = value
        End Set
    End Property
End Class
