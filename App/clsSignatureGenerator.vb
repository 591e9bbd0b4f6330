''' <summary>
''' Builds a signature XML of every folder and file under a start path, storing each file's hash and
''' size, and later checks the tree against such a file. createCheck fills _folderList and _fileList
''' through RecursiveSearch and writes them with clsXMLwriter. checkFile reloads the same lists from
''' the XML, then rehashes each file that is not ignored. It ends by raising checkComplete with the
''' files that are missing or changed, the folders kept, and their summed size.
''' </summary>
Public Class clsSignatureGenerator
    Private _startPath As String
    Private _fileXML As String
    ''' <summary>
    ''' Each entry is a three-string array: path, stored hash, stored size.
    ''' </summary>
    Private _fileDamaged As System.Collections.ArrayList
    Private _folderList As System.Collections.ArrayList
    Private _fileList As System.Collections.ArrayList
    Private _totalSize As Long

    Event writelog(ByVal testo As String)
    Event checkComplete(ByVal failedFileList As System.Collections.ArrayList, ByVal folderList As System.Collections.ArrayList, ByVal totalSize As Long)
    Event progress(ByVal value As Integer)
    Event fileReport(ByVal file As String)

    Public Sub New()
        _startPath = String.Empty
        _fileXML = String.Empty
        _fileDamaged = New System.Collections.ArrayList
        _totalSize = 0

        _folderList = New System.Collections.ArrayList
        _fileList = New System.Collections.ArrayList
    End Sub
    Public Sub New(ByVal startPath As String, ByVal fileXML As String)
        _fileDamaged = New System.Collections.ArrayList
        _totalSize = 0

        _startPath = startPath
        _fileXML = fileXML

        _folderList = New System.Collections.ArrayList
        _fileList = New System.Collections.ArrayList
    End Sub
    Property startPath() As String
        Set(ByVal value As String)
            _startPath = value
        End Set
        Get
            Return _startPath
        End Get
    End Property
    Property XMLfile() As String
        Set(ByVal value As String)
            _fileXML = value
        End Set
        Get
            Return _fileXML
        End Get
    End Property
    Public Sub createCheck(ByVal ver As String)
        Dim _xml As New clsXMLwriter(_fileXML)

        ' The lists are cleared because RecursiveSearch only appends to them.
        _fileList.Clear()
        _folderList.Clear()
        RecursiveSearch(_startPath)
        _xml.writeVersion(ver)

        For Each folderStr In _folderList
            _xml.createNode(clsXMLwriter.eTipoNodo.folderhash, folderStr, folderStr, 0)
        Next

        For Each fileStr In _fileList
            Dim fileLength As Long = 0
            ' A file that disappeared after the scan gets size 0. Paths from RecursiveSearch keep
            ' their leading backslash, so "C:\data" plus "\a\b.txt" rebuilds the full path. The
            ' backslash is trimmed only when the path is written.
            If System.IO.File.Exists(_startPath + fileStr) Then
                Dim myFILE As New System.IO.FileInfo(_startPath + fileStr)
                fileLength = myFILE.Length
            End If
            _xml.createNode(clsXMLwriter.eTipoNodo.filehash, fileStr.TrimStart("\"), hash_from_file(_startPath & fileStr), fileLength)
        Next

        _xml.closeDoc()
    End Sub
    Public Sub checkFile(ByVal ignoreList As List(Of String))
        _folderList.Clear()
        _fileList.Clear()
        Dim reader As New System.Xml.XmlTextReader(_fileXML)
        reader.DtdProcessing = System.Xml.DtdProcessing.Ignore
        While reader.Read()
            Select Case reader.NodeType
                Case System.Xml.XmlNodeType.Element
                    If reader.Name = "folder" Then
                        ' This steps past the start tag so that ReadElementString can reach the
                        ' child path element.
                        reader.Read()
                        Dim fld As New folder
                        fld.path = reader.ReadElementString("path")
                        Dim skipExtract As Boolean = False
                        Dim pat = _startPath + fld.path
                        For Each ignStr As String In ignoreList
                            ' Ignore entries are prefixes relative to the start path, so an entry
                            ' "logs" skips "logs\x.txt" and also anything else beginning with
                            ' "logs".
                            If pat.StartsWith(_startPath + ignStr) Then
                                skipExtract = True
                                Exit For
                            End If
                        Next
                        If skipExtract Then
                        Else
                            _folderList.Add(fld)
                        End If
                    ElseIf reader.Name = "file" Then
                        reader.Read()
                        Dim myfile As New FileEntry
                        ' The children must be read as path, then hash, then size, which is the
                        ' order the filehash node writes them. Files are not filtered here; the
                        ' ignore list is applied in the loop below.
                        myfile.path = reader.ReadElementString("path")
                        myfile.hash = reader.ReadElementString("hash")
                        myfile.size = reader.ReadElementString("size")
                        _fileList.Add(myfile)
                    End If
                Case System.Xml.XmlNodeType.Text
                Case System.Xml.XmlNodeType.XmlDeclaration
                Case System.Xml.XmlNodeType.ProcessingInstruction
            End Select
        End While
        reader.Close()
        Dim index As Integer = 0
        For Each myEnum In _fileList
            Dim fl = DirectCast(myEnum, FileEntry)
            ' Example: the sixth of 20 entries reports 5 / 20 * 100 = 25, so progress stays below
            ' 100 until checkComplete.
            RaiseEvent progress(index / _fileList.Count * 100)
            index += 1

            Dim skipExtract As Boolean = False
            Dim pat As String = _startPath + fl.path
            For Each ignStr As String In ignoreList
                If pat.StartsWith(_startPath + ignStr) Then
                    skipExtract = True
                    Exit For
                End If
            Next
            If skipExtract Then
            Else
                If Not System.IO.File.Exists(_startPath + fl.path) Then
                    RaiseEvent fileReport(fl.path)
                    ' _fileDamaged and _totalSize are not reset here, so repeated calls on one
                    ' instance add to the earlier results.
                    _fileDamaged.Add(New String() {fl.path, fl.hash, fl.size})
                    _totalSize += Convert.ToInt32(fl.size)
                Else
                    ' A file counts as damaged when its current hash string differs from the
                    ' stored one. Example: two damaged files of 100 and 250 bytes bring _totalSize
                    ' to 350.
                    If Not hash_from_file(_startPath + fl.path) = fl.hash Then
                        RaiseEvent fileReport(fl.path)
                        _fileDamaged.Add(New String() {fl.path, fl.hash, fl.size})
                        _totalSize += Convert.ToInt32(fl.size)
                    End If
                End If
            End If
        Next
        RaiseEvent checkComplete(_fileDamaged, _folderList, _totalSize)
    End Sub

    ''' <summary>
    ''' Folder paths are stored with the leading backslash trimmed. File paths keep it, because
    ''' createCheck concatenates them to _startPath.
    ''' </summary>
    Private Function RecursiveSearch(ByVal path As String) As System.Collections.ArrayList
        Dim dirInf As New System.IO.DirectoryInfo(path)
        Dim fileInfo As System.IO.FileSystemInfo() = dirInf.GetFileSystemInfos()
        For Each itemInfo As System.IO.FileSystemInfo In fileInfo
            If (itemInfo.Attributes And System.IO.FileAttributes.Directory) = System.IO.FileAttributes.Directory Then
                _folderList.Add(itemInfo.FullName.Replace(Me._startPath, "").TrimStart("\"))
                RecursiveSearch(itemInfo.FullName)
            Else
                Dim fileStr = itemInfo.FullName.Replace(Me._startPath, "")
                _fileList.Add(fileStr)
            End If
        Next

        Return _fileList
    End Function

    Public Function hash_from_file(ByVal filePath As String) As String
        Dim hashInst As System.Security.Cryptography.HashAlgorithm
        hashInst = System.Security.Cryptography.HashAlgorithm.Create()
        Dim fileStr As New System.IO.FileStream(filePath, IO.FileMode.Open, IO.FileAccess.Read)
        Dim byteArr(fileStr.Length) As Byte
        fileStr.Read(byteArr, 0, fileStr.Length)
        Dim bytRet = hashInst.ComputeHash(byteArr)
        fileStr.Close()
        ' The hash is stored as hyphen-separated hex pairs, and checkFile compares this string
        ' form directly.
        Return System.BitConverter.ToString(bytRet)
    End Function
    Public Structure FileEntry
        Dim path As String
        Dim hash As String
        Dim size As String
    End Structure
    Public Structure folder
        Dim path As String
    End Structure
End Class
