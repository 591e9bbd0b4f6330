' Stand-in for the hosts the App and the licensing part talk to: the update server, the logger and
' the licence server, in one HttpListener on 127.0.0.1.
'   UpdateServer.exe port dataFolder logFile
' dataFolder holds one folder a release (dataFolder\<ver>\<product>\...; a file named "disabled"
' beside <product> keeps that release from being enabled) and texts\ with the licence and privacy
' texts. It serves, as mCheck asks for them:
'   GET  /<product>/versions.xml             every release with its size and enabled flag
'   GET  /<ver>/<product>.xml                reference list, made by clsSignatureGenerator.createCheck
'   GET  /<ver>/<product>_del_<from>.xml     delete list from <from>, made by clsPathCheck.startPathCheck
'   GET  /<ver>/<product>/<path>             a release file, else a file of texts\
'   POST /log                                the form is appended as one line to logFile
'   GET  /licence?test=true                  200, the connection probe
'   POST /licence                            every licence operation is refused
Imports System.Net

Module Server
    Private _data As String
    Private _logFile As String

    Sub Main(ByVal args As String())
        _data = IO.Path.GetFullPath(args(1))
        _logFile = args(2)
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("listening on " & args(0))
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Try
                answer(context)
            Catch ex As Exception
                context.Response.StatusCode = 500
                send(context, ex.Message)
            End Try
        Loop
    End Sub

    Private Sub answer(ByVal context As HttpListenerContext)
        Dim request As HttpListenerRequest = context.Request
        Dim parts As String() = Uri.UnescapeDataString(request.Url.AbsolutePath).Trim("/"c).Split("/"c)
        Dim body As String = New IO.StreamReader(request.InputStream).ReadToEnd()

        If parts(0) = "log" Then
            IO.File.AppendAllText(_logFile, Web.HttpUtility.UrlDecode(body) & Environment.NewLine)
            send(context, "OK")
        ElseIf parts(0) = "licence" Then
            send(context, If(request.HttpMethod = "POST", "action:rollback;message:Licenza non riconosciuta dal server.;", "OK"))
        ElseIf parts.Length = 2 AndAlso parts(1) = "versions.xml" Then
            send(context, versionList(parts(0)))
        ElseIf parts.Length = 2 AndAlso parts(1).Contains("_del_") Then
            Dim names As String() = parts(1).Replace(".xml", "").Split(New String() {"_del_"}, StringSplitOptions.None)
            Dim xml As String = IO.Path.GetTempFileName()
            Call New clsPathCheck().startPathCheck(release(names(1), names(0)), release(parts(0), names(0)), xml, parts(0))
            sendFile(context, xml)
            IO.File.Delete(xml)
        ElseIf parts.Length = 2 Then
            Dim xml As String = IO.Path.GetTempFileName()
            Call New clsSignatureGenerator(release(parts(0), parts(1).Replace(".xml", "")), xml).createCheck(parts(0))
            sendFile(context, xml)
            IO.File.Delete(xml)
        Else
            Dim path As String = IO.Path.Combine(release(parts(0), parts(1)), String.Join("/", parts, 2, parts.Length - 2))
            If Not IO.File.Exists(path) Then path = IO.Path.Combine(_data, "texts", parts(parts.Length - 1))
            sendFile(context, path)
        End If
    End Sub

    Private Function release(ByVal ver As String, ByVal product As String) As String
        Return IO.Path.Combine(_data, ver, product) & IO.Path.DirectorySeparatorChar
    End Function

    Private Function versionList(ByVal product As String) As String
        Dim xml As New Text.StringBuilder("<versions>")
        For Each dir As String In IO.Directory.GetDirectories(_data)
            If Not IO.Directory.Exists(IO.Path.Combine(dir, product)) Then Continue For
            Dim size As Long = 0
            For Each f As String In IO.Directory.GetFiles(IO.Path.Combine(dir, product), "*", IO.SearchOption.AllDirectories)
                size += New IO.FileInfo(f).Length
            Next
            Dim enabled As String = If(IO.File.Exists(IO.Path.Combine(dir, "disabled")), "false", "true")
            xml.AppendFormat("<version enabled=""{0}"" size=""{1}"">{2}</version>", enabled, size, IO.Path.GetFileName(dir))
        Next
        Return xml.Append("</versions>").ToString()
    End Function

    Private Sub sendFile(ByVal context As HttpListenerContext, ByVal path As String)
        If Not IO.File.Exists(path) Then
            context.Response.StatusCode = 404
            send(context, "not found")
            Exit Sub
        End If
        Dim data As Byte() = IO.File.ReadAllBytes(path)
        context.Response.ContentLength64 = data.Length
        context.Response.OutputStream.Write(data, 0, data.Length)
        context.Response.Close()
    End Sub

    Private Sub send(ByVal context As HttpListenerContext, ByVal text As String)
        Dim data As Byte() = System.Text.Encoding.UTF8.GetBytes(text)
        context.Response.ContentLength64 = data.Length
        context.Response.OutputStream.Write(data, 0, data.Length)
        context.Response.Close()
    End Sub
End Module
