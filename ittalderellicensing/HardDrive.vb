' Holds descriptive details of one disk drive as text: caption, model, type, serial number, device
' id and index. Each value sits in a private field and is exposed through a get/set property with
' no validation.
Imports System
Imports System.Management
Imports System.Security.Cryptography


Public Class HardDrive
    ''' <summary>
    ''' Every field starts as an empty string instead of Nothing, so a new instance reads back empty
    ''' text. Index is kept as text too, not as a number.
    ''' </summary>
    Private _caption As String = ""
    Private _model As String = ""
    Private _type As String = ""
    Private _serialNo As String = ""
    Private _deviceId As String = ""
    Private _index As String = ""

    Public Property caption() As String
        Get
            Return _caption
        End Get
        Set(ByVal value As String)
            _caption = value
        End Set
    End Property


    Public Property index() As String
        Get
            Return _index
        End Get
        Set(ByVal value As String)
            _index = value
        End Set
    End Property

    Public Property deviceId() As String
        Get
            Return _deviceId
        End Get
        Set(ByVal value As String)
            _deviceId = value
        End Set
    End Property

    Public Property model() As Object
        Get
            Return _model
        End Get
        Set(ByVal value As Object)
            _model = value
        End Set
    End Property


    Public Property type() As String
        Get
            Return _type
        End Get
        Set(ByVal value As String)
            _type = value
        End Set
    End Property

    Public Property serialNo() As String
        Get
            Return _serialNo
        End Get
        Set(ByVal value As String)
            _serialNo = value
        End Set
    End Property

End Class
