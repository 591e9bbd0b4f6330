Imports System

''' <summary>
''' Carries only a message, with no inner exception.
''' </summary>
Public Class MessageException
    Inherits System.Exception

    ' Constructor passes message to Exception class.
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub 'New
End Class
