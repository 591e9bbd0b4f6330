' Holds one reply from a license server as raw strings: a message, an action, an activation code,
' a demo period and a server date, with no parsing or validation here.
Imports System

Public Class ServerReply
    ''' <summary>
    ''' Shared string constants; the brackets around NEXT let a Visual Basic keyword serve as a
    ''' member name.
    ''' </summary>
    Public Const ROLLBACK As String = "rollback"
    Public Const [NEXT] As String = "next"

    ''' <summary>
    ''' Fields start as Nothing, so a property read before assignment returns Nothing rather than
    ''' empty text.
    ''' </summary>
    Private _message As String
    Private _action As String
    Private _activation_code As String
    Private _demo_period As String
    Private _server_date As String
    Public Property message() As String
        Get
            Return _message
        End Get
        Set(ByVal Value As String)
            _message = Value
        End Set
    End Property
    Public Property action() As String
        Get
            Return _action
        End Get
        Set(ByVal Value As String)
            _action = Value
        End Set
    End Property
    Public Property activation_code() As String
        Get
            Return _activation_code
        End Get
        Set(ByVal Value As String)
            _activation_code = Value
        End Set
    End Property

    Public Property demo_period() As String
        Get
            Return _demo_period
        End Get
        Set(ByVal Value As String)
            _demo_period = Value
        End Set
    End Property
    
    Public Property server_date() As String
        Get
            Return _server_date
        End Get
        Set(ByVal Value As String)
            _server_date = Value
        End Set
    End Property
End Class
