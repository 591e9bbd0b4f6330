Imports System.Net

''' <summary>
''' HTTP downloads for the update engine and the licence page.
''' </summary>
Public Class clsDownloadClient
    ''' <summary>
    ''' Raised while downloadFile reads: the percentage of the file and the bytes read so far.
    ''' </summary>
    Public Event progress(ByVal percent As Integer, ByVal bytesRead As Long)

    ''' <summary>
    ''' The text at url, or an empty string when it cannot be downloaded.
    ''' </summary>
    Public Function getFileStringContent(ByVal url As String) As String
        Try
            Using client As New WebClient()
                client.Encoding = System.Text.Encoding.UTF8
                Return client.DownloadString(url)
            End Using
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Saves url to destPath, creating its folder. Failures are thrown to the caller.
    ''' </summary>
    Public Sub downloadFile(ByVal url As String, ByVal destPath As String)
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(destPath))
        Using response As WebResponse = WebRequest.Create(url).GetResponse()
            Dim total As Long = response.ContentLength
            Dim read As Long = 0
            Dim buffer(65535) As Byte
            Using input As IO.Stream = response.GetResponseStream(), output As New IO.FileStream(destPath, IO.FileMode.Create)
                Do
                    Dim n As Integer = input.Read(buffer, 0, buffer.Length)
                    If n <= 0 Then Exit Do
                    output.Write(buffer, 0, n)
                    read += n
                    RaiseEvent progress(If(total > 0, CInt(read * 100 \ total), 100), read)
                Loop
            End Using
            RaiseEvent progress(100, read)
        End Using
    End Sub
End Class
