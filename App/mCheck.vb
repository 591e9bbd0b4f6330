Imports System.Xml

''' <summary>
''' Update engine driven by clsWorkflowManager. It reads the installed version from VERSION_FILE in
''' the product folder and works against the update server at constants.STARTURL:
'''   STARTURL &amp; PRODOTTO &amp; "/versions.xml"                    version list
'''   STARTURL &amp; ver &amp; "/" &amp; PRODOTTO &amp; ".xml"                 reference list of ver
'''   STARTURL &amp; ver &amp; "/" &amp; PRODOTTO &amp; "_del_" &amp; cur &amp; ".xml"  delete list from cur to ver
'''   STARTURL &amp; ver &amp; "/" &amp; PRODOTTO &amp; "/" &amp; path            files of ver
''' Every failure raises errore with a readable message.
''' </summary>
Module mCheck
    Public Const VERSION_FILE As String = "version.txt"

    Public Event errore(ByVal serrore As String)
    Public Event download_progress(ByVal value As Integer)
    Public Event download_finished()
    Public Event sign_fileReport(ByVal file As String)
    Public Event sign_finished(ByVal failedFileList As ArrayList, ByVal folderList As ArrayList, ByVal totalSize As Long)
    Public Event sign_progress(ByVal value As Integer)

    ''' <summary>
    ''' A version as "major.minor", or "major.minor.flavour" when flavour is set.
    ''' </summary>
    Public Structure version
        Public major As Integer
        Public minor As Integer
        Public flavour As String

        Public Overrides Function ToString() As String
            Return major.ToString() & "." & minor.ToString() & If(String.IsNullOrEmpty(flavour), "", "." & flavour)
        End Function

        Public Shared Function parse(ByVal text As String) As version
            Dim parts As String() = text.Trim().Split("."c)
            Dim v As New version
            v.major = Integer.Parse(parts(0))
            v.minor = Integer.Parse(parts(1))
            v.flavour = If(parts.Length > 2, parts(2), "")
            Return v
        End Function
    End Structure

    Public currentVersion As version
    Public targetVersion As version
    Public lastEnabled As version
    Public last As version
    ''' <summary>
    ''' The damaged or missing files of the last check, each {path, hash, size}; Nothing after reset.
    ''' </summary>
    Public lFile As ArrayList = Nothing
    Public totalSize As Long = 0
    Public downloadedcount As Integer = 0
    Public downloadedSize As Long = 0

    Private _productPath As String = String.Empty
    Private _versionSizes As New Dictionary(Of String, Long)
    Private _folderList As ArrayList = Nothing
    Private _doneSize As Long = 0
    Private _timeMarks As New Dictionary(Of Integer, DateTime)
    Private WithEvents _signature As clsSignatureGenerator
    Private WithEvents _client As New clsDownloadClient

    Public ReadOnly Property verPath() As String
        Get
            Return targetVersion.ToString()
        End Get
    End Property

    Public ReadOnly Property release() As String
        Get
            Return targetVersion.ToString()
        End Get
    End Property

    Private ReadOnly Property workFolder() As String
        Get
            Return IO.Path.Combine(IO.Path.GetTempPath(), constants.SESSIONID)
        End Get
    End Property

    Private ReadOnly Property preventFolders() As List(Of String)
        Get
            Dim l As List(Of String) = If(String.Compare(constants.LOCALPATH, "USB") = 0, constants.USB_FOLDER_PREVENT, constants.HD_FOLDER_PREVENT)
            Return If(l, New List(Of String))
        End Get
    End Property

    Public Sub reset()
        lFile = Nothing
        resetCounters()
        Try
            If IO.Directory.Exists(workFolder) Then IO.Directory.Delete(workFolder, True)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub resetCounters()
        downloadedcount = 0
        downloadedSize = 0
        _doneSize = 0
    End Sub

    ''' <summary>
    ''' Finds the product folder (LOCALPATH, or with "USB" the first removable drive holding the
    ''' product) and reads the installed version from it.
    ''' </summary>
    Public Sub checkPath()
        Try
            _productPath = constants.LOCALPATH
            If String.Compare(constants.LOCALPATH, "USB") = 0 Then
                _productPath = String.Empty
                For Each d As IO.DriveInfo In IO.DriveInfo.GetDrives()
                    If d.DriveType = IO.DriveType.Removable AndAlso d.IsReady AndAlso IO.File.Exists(IO.Path.Combine(d.RootDirectory.FullName, VERSION_FILE)) Then
                        _productPath = d.RootDirectory.FullName
                        Exit For
                    End If
                Next
                If _productPath.Length = 0 Then
                    RaiseEvent errore("Nessun dispositivo USB con " & constants.PRODOTTO & " rilevato.")
                    Exit Sub
                End If
            End If
            If Not IO.File.Exists(IO.Path.Combine(_productPath, VERSION_FILE)) Then
                RaiseEvent errore(constants.PRODOTTO & " non risulta installato in " & _productPath & ".")
                Exit Sub
            End If
            currentVersion = version.parse(IO.File.ReadAllText(IO.Path.Combine(_productPath, VERSION_FILE)))
        Catch ex As Exception
            RaiseEvent errore("Impossibile leggere la versione installata: " & ex.Message)
        End Try
    End Sub

    Public Sub checkAlternativePath(ByVal index As Integer)
        constants.setAlternative(index)
        checkPath()
    End Sub

    ''' <summary>
    ''' Reads the published versions: last is the highest, lastEnabled the highest enabled one. Both
    ''' take the installed flavour.
    ''' </summary>
    Public Sub getVersionList()
        Dim listPath As String = IO.Path.Combine(workFolder, "versions.xml")
        If Not download(constants.STARTURL & constants.PRODOTTO & "/versions.xml", listPath, "elenco delle versioni") Then Exit Sub
        Try
            Dim xdoc As New XmlDocument()
            xdoc.Load(listPath)
            _versionSizes.Clear()
            last = New version
            lastEnabled = New version
            For Each node As XmlElement In xdoc.SelectNodes("/versions/version")
                Dim v As version = version.parse(node.InnerText)
                v.flavour = currentVersion.flavour
                _versionSizes(v.ToString()) = Long.Parse(node.GetAttribute("size"))
                If isNewer(v, last) Then last = v
                If node.GetAttribute("enabled") = "true" AndAlso isNewer(v, lastEnabled) Then lastEnabled = v
            Next
        Catch ex As Exception
            RaiseEvent errore("Elenco delle versioni non valido: " & ex.Message)
        End Try
    End Sub

    Private Function isNewer(ByVal a As version, ByVal b As version) As Boolean
        Return a.major > b.major OrElse (a.major = b.major AndAlso a.minor > b.minor)
    End Function

    Public Sub setTargetVersion(ByVal v As version)
        targetVersion = v
    End Sub

    Public Sub setTargetToCurrentVersion()
        targetVersion = currentVersion
    End Sub

    ''' <summary>
    ''' True when the product folder's drive has room for the whole of v, as the version list sizes it.
    ''' </summary>
    Public Function checkFreeSpace(ByVal v As version) As Boolean
        Try
            Dim needed As Long = 0
            _versionSizes.TryGetValue(v.ToString(), needed)
            Dim free As Long = New IO.DriveInfo(IO.Path.GetPathRoot(IO.Path.GetFullPath(_productPath))).AvailableFreeSpace
            If free >= needed Then Return True
            RaiseEvent errore("Spazio su disco insufficiente per la versione " & v.ToString() & ": servono " & (needed \ 1024).ToString() & " KB.")
        Catch ex As Exception
            RaiseEvent errore("Impossibile verificare lo spazio su disco: " & ex.Message)
        End Try
        Return False
    End Function

    Public Sub getDeleteList()
        download(constants.STARTURL & verPath & "/" & constants.PRODOTTO & "_del_" & currentVersion.ToString() & ".xml", IO.Path.Combine(workFolder, "delete.xml"), "elenco dei file obsoleti")
    End Sub

    ''' <summary>
    ''' Deletes the files and folders named by the delete list, except those under the prevent folders.
    ''' </summary>
    Public Sub cleanfiles()
        Try
            Dim xdoc As New XmlDocument()
            xdoc.Load(IO.Path.Combine(workFolder, "delete.xml"))
            For Each node As XmlNode In xdoc.SelectNodes("/configuration/filesystem/*/path")
                Dim rel As String = node.InnerText
                If preventFolders.Exists(Function(p) rel.StartsWith(p)) Then Continue For
                Dim target As String = IO.Path.Combine(_productPath, rel)
                If node.ParentNode.Name = "folder" AndAlso IO.Directory.Exists(target) Then
                    IO.Directory.Delete(target, True)
                ElseIf IO.File.Exists(target) Then
                    IO.File.Delete(target)
                End If
            Next
        Catch ex As Exception
            RaiseEvent errore("Errore nella rimozione dei file obsoleti: " & ex.Message)
        End Try
    End Sub

    Public Sub getFileList()
        download(constants.STARTURL & verPath & "/" & constants.PRODOTTO & ".xml", IO.Path.Combine(workFolder, "files.xml"), "elenco dei file")
    End Sub

    ''' <summary>
    ''' Checks the product folder against the reference list; lFile then holds what is damaged or
    ''' missing, in the order reported.
    ''' </summary>
    Public Sub checkFileListHash()
        Try
            _signature = New clsSignatureGenerator(_productPath.TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar, IO.Path.Combine(workFolder, "files.xml"))
            _signature.checkFile(preventFolders)
        Catch ex As Exception
            RaiseEvent errore("Errore nella verifica dei file: " & ex.Message)
        End Try
    End Sub

    Private Sub signature_progress(ByVal value As Integer) Handles _signature.progress
        RaiseEvent sign_progress(value)
    End Sub

    Private Sub signature_fileReport(ByVal file As String) Handles _signature.fileReport
        RaiseEvent sign_fileReport(file)
    End Sub

    Private Sub signature_checkComplete(ByVal failedFileList As ArrayList, ByVal folderList As ArrayList, ByVal size As Long) Handles _signature.checkComplete
        lFile = failedFileList
        _folderList = folderList
        totalSize = size
        RaiseEvent sign_finished(failedFileList, folderList, size)
    End Sub

    ''' <summary>
    ''' Downloads entry downloadedcount of lFile to the work folder.
    ''' </summary>
    Public Sub downloadfile()
        Dim rel As String = lFile(downloadedcount)(0)
        If Not download(constants.STARTURL & verPath & "/" & constants.PRODOTTO & "/" & rel.Replace("\", "/"), IO.Path.Combine(workFolder, "files", rel), rel) Then Exit Sub
        _doneSize = downloadedSize
        RaiseEvent download_finished()
        downloadedcount += 1
    End Sub

    Private Sub client_progress(ByVal percent As Integer, ByVal bytesRead As Long) Handles _client.progress
        downloadedSize = _doneSize + bytesRead
        RaiseEvent download_progress(percent)
    End Sub

    Private Function download(ByVal url As String, ByVal destPath As String, ByVal what As String) As Boolean
        Try
            _client.downloadFile(url, destPath)
            Return True
        Catch ex As Exception
            RaiseEvent errore("Errore nel download di " & what & ": " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Creates in the product folder every folder of the reference list; the copies that follow
    ''' start again at the first file.
    ''' </summary>
    Public Sub checkFolders()
        downloadedcount = 0
        Try
            For Each fld As clsSignatureGenerator.folder In _folderList
                IO.Directory.CreateDirectory(IO.Path.Combine(_productPath, fld.path))
            Next
        Catch ex As Exception
            RaiseEvent errore("Impossibile creare le cartelle: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies entry downloadedcount of lFile from the work folder into the product folder.
    ''' </summary>
    Public Sub copyToFinalDestination()
        Dim rel As String = lFile(downloadedcount)(0)
        Try
            Dim dest As String = IO.Path.Combine(_productPath, rel)
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(dest))
            IO.File.Copy(IO.Path.Combine(workFolder, "files", rel), dest, True)
        Catch ex As Exception
            RaiseEvent errore("Impossibile installare " & rel & ": " & ex.Message)
            Exit Sub
        End Try
        RaiseEvent download_finished()
        downloadedcount += 1
    End Sub

    ''' <summary>
    ''' Runs the configured post_install_code command line, if any, and waits for it.
    ''' </summary>
    Public Sub doPostInstall()
        If constants.POSTINSTALL_CODE.Length = 0 Then Exit Sub
        Try
            Shell(constants.POSTINSTALL_CODE, AppWinStyle.Hide, True)
        Catch ex As Exception
            RaiseEvent errore("Errore nell'esecuzione delle operazioni finali: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Asks the licensing part for a valid licence, showing its activation wizard when needed.
    ''' </summary>
    Public Function doActivation(ByVal usb As Boolean) As Boolean
        Try
            Return New it.talderel.licensing.LicenseManager(constants.PRODUCTID, constants.SECRET, usb).checkLicense()
        Catch ex As Exception
            RaiseEvent errore("Errore nella verifica della licenza: " & ex.Message)
            Return False
        End Try
    End Function

    Public Sub timeMark(ByVal index As Integer)
        _timeMarks(index) = DateTime.Now
    End Sub

    ''' <summary>
    ''' Whole seconds since timeMark(index), or 0 when it was never set.
    ''' </summary>
    Public Function getTimeElapsed(ByVal index As Integer) As Integer
        If Not _timeMarks.ContainsKey(index) Then Return 0
        Return CInt(DateTime.Now.Subtract(_timeMarks(index)).TotalSeconds)
    End Function

    ''' <summary>
    ''' Posts one outcome line to the logger URL, tagged with the session id and the versions.
    ''' </summary>
    Public Sub sendLogData(ByVal type As String, ByVal operation As String, ByVal outcome As Integer, ByVal message As String, ByVal devres As Integer)
        If constants.LOGGERURL.Length = 0 Then Exit Sub
        Try
            Dim values As New Specialized.NameValueCollection()
            values.Add("session", constants.SESSIONID)
            values.Add("type", type)
            values.Add("product", constants.PRODOTTO)
            values.Add("current", currentVersion.ToString())
            values.Add("target", targetVersion.ToString())
            values.Add("operation", operation)
            values.Add("devres", devres.ToString())
            values.Add("outcome", outcome.ToString())
            values.Add("message", message)
            Using client As New Net.WebClient()
                client.UploadValues(constants.LOGGERURL, values)
            End Using
        Catch ex As Exception
            RaiseEvent errore("Invio del resoconto non riuscito: " & ex.Message)
        End Try
    End Sub
End Module
