''' <summary>
''' Writes timestamped, level-tagged messages to a single shared log file, each line DES-encrypted
''' with the current LicenseManager instance's key and IV. init opens the file once, deleting it
''' first when it exceeds the size limit, and close releases it. Messages logged while no writer is
''' open are kept in memory and written ahead of the next message once one is. Messages below
''' minLogLevel are dropped, and any failure while writing goes to the console instead.
''' </summary>
Public Class Logger
    Private Const MAX_LOG_FILE_SIZE As Long = 300000
    Public Enum logLevel
        DEBUG = 0
        INFO = 10
        WANR = 20
        [ERROR] = 30
    End Enum
    Public Shared minLogLevel As Integer = Logger.logLevel.DEBUG

    Private Shared inited As Boolean = False, fs As System.IO.FileStream, s As System.IO.StreamWriter
    Private Shared storedMessages As List(Of String)

    Public Shared Sub init(filePath As String)
        If (inited) Then
            Return
        End If

        If (System.IO.File.Exists(filePath)) Then
            Dim info As New System.IO.FileInfo(filePath)
            Dim bytes As Long = info.Length

            ' A file over 300,000 bytes is deleted, so OpenOrCreate then starts a new empty log.
            If (bytes > MAX_LOG_FILE_SIZE) Then
                System.IO.File.Delete(filePath)
            End If
        End If

        fs = New System.IO.FileStream(filePath, IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
        s = New System.IO.StreamWriter(fs)
        s.BaseStream.Seek(0, System.IO.SeekOrigin.End)
        inited = True
    End Sub

    Public Shared Sub close()
        s.Close()
        inited = False
    End Sub


    Public Shared Sub debug(Message As String, Optional e As Exception = Nothing)
        write(Logger.logLevel.DEBUG, Message, e)
    End Sub

    Public Shared Sub info(Message As String, Optional e As Exception = Nothing)
        write(Logger.logLevel.INFO, Message, e)
    End Sub

    Public Shared Sub warn(Message As String, Optional e As Exception = Nothing)
        write(Logger.logLevel.WANR, Message, e)
    End Sub

    Public Shared Sub [error](Message As String, Optional e As Exception = Nothing)
        write(Logger.logLevel.ERROR, Message, e)
    End Sub

    Private Shared Sub write(level As Logger.logLevel, message As String, e As Exception)
        ' Levels are spaced by 10; for example, with minLogLevel at 10, DEBUG (0) messages are
        ' discarded.
        If (level < minLogLevel) Then
            Return
        End If

        Try
            Dim ora As DateTime = DateTime.Now
            Dim text As String = ora.ToUniversalTime() & " " & level.ToString() & ": " & message

            If Not (e Is Nothing) Then
                text &= Environment.NewLine & e.Message & Environment.NewLine & e.StackTrace
            End If

            If (s Is Nothing OrElse s.BaseStream Is Nothing) Then
                If (Logger.storedMessages Is Nothing) Then
                    Logger.storedMessages = New List(Of String)
                End If

                Logger.storedMessages.Add(text)
                Return
            Else
                If Not (Logger.storedMessages Is Nothing) Then
                    ' Buffered lines are written first, in the order they were logged, so the file
                    ' stays chronological.
                    For Each log In Logger.storedMessages
                        s.WriteLine(Utils.DESCripto(log, LicenseManager.instance.cryptoKey, LicenseManager.instance.cryptoIV))
                        s.Flush()
                    Next

                    Logger.storedMessages = Nothing
                End If

                s.WriteLine(Utils.DESCripto(text, LicenseManager.instance.cryptoKey, LicenseManager.instance.cryptoIV))
                s.Flush()
            End If
        Catch e1 As Exception
            Console.WriteLine(e1.Message)
        End Try
    End Sub
End Class
