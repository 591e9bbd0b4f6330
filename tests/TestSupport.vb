Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared pieces of the tests: the stand-in server that run.sh starts, its release folders, the
''' encrypted conf the App reads, and the closing of the modal windows a run opens.
''' </summary>
Module TestSupport
    Public ReadOnly SERVER As String = Environment.GetEnvironmentVariable("UPDATE_SERVER_URL")
    Public ReadOnly SERVER_LOG As String = Environment.GetEnvironmentVariable("UPDATE_SERVER_LOG")
    ''' <summary>A URL where nothing listens.</summary>
    Public Const DEAD_SERVER As String = "http://127.0.0.1:9/"
    Public ReadOnly RELEASES As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/UpdateServer/data"))

    ''' <summary>
    ''' Writes xml as the encrypted conf file and loads it the way App.exe does.
    ''' </summary>
    Public Function loadConf(ByVal xml As String) As Boolean
        writeConf(xml)
        Return constants.loadConstants()
    End Function

    ''' <summary>
    ''' Empties the configuration the module keeps from an earlier load and writes xml as the
    ''' encrypted conf file in a new working folder, where App.exe looks for it here.
    ''' </summary>
    Public Sub writeConf(ByVal xml As String)
        Dim constantsType As Type = GetType(Encryption.clsEncryption).Assembly.GetType("constants")
        For Each f As FieldInfo In constantsType.GetFields(BindingFlags.NonPublic Or BindingFlags.Static)
            If f.FieldType Is GetType(String) Then f.SetValue(Nothing, String.Empty)
            If f.FieldType Is GetType(List(Of String)) Then f.SetValue(Nothing, Nothing)
        Next
        Dim folder As String = newFolder()
        Dim key As Byte() = Text.Encoding.UTF8.GetBytes(constants.KEY)
        Using aes As Aes = Aes.Create()
            aes.Key = SHA256.Create().ComputeHash(key)
            aes.IV = MD5.Create().ComputeHash(key)
            Dim plain As Byte() = Text.Encoding.UTF8.GetBytes(xml)
            IO.File.WriteAllBytes(IO.Path.Combine(folder, "conf"), aes.CreateEncryptor().TransformFinalBlock(plain, 0, plain.Length))
        End Using
        Environment.CurrentDirectory = folder
    End Sub

    ''' <summary>
    ''' The configuration of the README's start for the given product folders.
    ''' </summary>
    Public Function conf(ByVal starturl As String, ByVal ParamArray localpaths As String()) As String
        Return "<configuration><title>Test</title><productname>AlfaReader</productname>" &
            String.Concat(localpaths.Select(Function(p) "<localpath>" & p & "</localpath>")) &
            "<starturl>" & starturl & "</starturl><logger>" & starturl & "log</logger><prodid>ALF</prodid>" &
            "<secret>ALFKEY01</secret><file_licenza>licenza.rtf</file_licenza><file_privacy>privacy.rtf</file_privacy>" &
            "<hd_folder_prevent>dati</hd_folder_prevent></configuration>"
    End Function

    Public Function newFolder() As String
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "tests-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(path)
        Return path
    End Function

    Public Function release(ByVal ver As String) As String
        Return IO.Path.Combine(RELEASES, ver, "AlfaReader")
    End Function

    ''' <summary>
    ''' An installed copy of a release; damaged, it has one changed and one missing file. Its
    ''' prevent folder always holds the user's own settings.
    ''' </summary>
    Public Function makeProduct(ByVal ver As String, ByVal damaged As Boolean) As String
        Dim target As String = IO.Path.Combine(newFolder(), "AlfaReader")
        For Each f As String In IO.Directory.GetFiles(release(ver), "*", IO.SearchOption.AllDirectories)
            Dim dest As String = target & f.Substring(release(ver).Length)
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(dest))
            IO.File.Copy(f, dest)
        Next
        IO.File.WriteAllText(IO.Path.Combine(target, "dati", "impostazioni.txt"), "impostazioni dell'utente")
        If damaged Then
            IO.File.AppendAllText(IO.Path.Combine(target, "programma.txt"), "modificato")
            IO.File.Delete(IO.Path.Combine(target, "lib", "motore.txt"))
        End If
        Return target
    End Function

    ''' <summary>
    ''' The files under folder as relative path and content, to compare two trees.
    ''' </summary>
    Public Function tree(ByVal folder As String) As Dictionary(Of String, String)
        Return IO.Directory.GetFiles(folder, "*", IO.SearchOption.AllDirectories).ToDictionary(
            Function(f) f.Substring(folder.Length + 1), Function(f) IO.File.ReadAllText(f))
    End Function

    ''' <summary>
    ''' Runs action on this thread while another waits for the first visible window of windowType
    ''' that action opens, reads it with read and closes it. Returns what read gave, or Nothing.
    ''' </summary>
    Public Function closingWindow(ByVal windowType As Type, ByVal action As Action, ByVal read As Func(Of Form, String)) As String
        Dim result As String = Nothing
        Dim watcher As New Thread(
            Sub()
                For i As Integer = 1 To 300
                    Thread.Sleep(100)
                    Dim window As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) windowType.IsInstanceOfType(f) AndAlso f.Visible)
                    If window IsNot Nothing Then
                        window.Invoke(Sub()
                                          result = read(window)
                                          window.Close()
                                      End Sub)
                        Exit Sub
                    End If
                Next
            End Sub)
        watcher.Start()
        action()
        watcher.Join()
        Return result
    End Function

    ''' <summary>
    ''' Runs action and answers the message box it shows; returns the box's text.
    ''' </summary>
    Public Function answeringMessageBox(ByVal action As Action) As String
        Dim boxType As Type = GetType(MessageBox).Assembly.GetType("System.Windows.Forms.MessageBox+MessageBoxForm")
        Dim text As FieldInfo = boxType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return closingWindow(boxType, action, Function(f) CStr(text.GetValue(f)))
    End Function
End Module
