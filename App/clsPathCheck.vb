''' <summary>
''' Compares two directory trees and writes to an XML document each file and folder under the first
''' path that is absent under the second. It raises writelog with a matching DELETE line for each
''' one. startPathCheck creates the writer, checks top-level files, then walks subfolders
''' recursively, and closes the document last. Both passes use the normalized roots in _base1 and
''' _base2 to turn absolute paths into relative ones.
''' </summary>
Public Class clsPathCheck
    Private _fileXML As String = String.Empty
    Private _xmlWriter As clsXMLwriter = Nothing

    Private _base1 As String = String.Empty
    Private _base2 As String = String.Empty


    Event writelog(ByVal testo As String)

    Public Sub startPathCheck(ByVal path1 As String, ByVal path2 As String, ByVal xmlPath As String, ByVal ver As String)
        _fileXML = xmlPath
        _xmlWriter = New clsXMLwriter(_fileXML)
        _xmlWriter.writeVersion(ver)


        ' Each root gets exactly one trailing backslash, so "C:\a" and "C:\a\" both become
        ' "C:\a\", and Replace strips the whole root prefix.
        Me._base1 = path1.TrimEnd("\") & "\"
        Me._base2 = path2.TrimEnd("\") & "\"

        checkFileinPath(path1, path2)

        checkDirInPath(path1, path2)

        _xmlWriter.closeDoc()
    End Sub

    Private Function getFileNameWithoutPath(ByVal FullPath As String) As String
        Return System.IO.Path.GetFileName(FullPath)
    End Function

    Private Function getDirNameWithoutPath(ByVal FullPath As String) As String
        Dim dirFile As New System.IO.DirectoryInfo(FullPath)
        Return dirFile.Name
    End Function
    Private Sub checkDirInPath(ByVal path1 As String, ByVal path2 As String)
        Dim myDirArray As String()
        If Not System.IO.Directory.Exists(path1) Then Exit Sub
        myDirArray = System.IO.Directory.GetDirectories(path1)
        For Each dirStr As String In myDirArray
            ' This runs before the existence test. When the folder is absent from path2,
            ' checkFileinPath finds no path2 directory and records nothing, so a missing folder
            ' yields only its own entry, with no recursion into it.
            checkFileinPath(path1 & "\" & getDirNameWithoutPath(dirStr), path2 & "\" & getDirNameWithoutPath(dirStr))

            If Not System.IO.Directory.Exists(path2 & "\" & getDirNameWithoutPath(dirStr)) Then
                ' Built like the file entries, from path1, so that the root is stripped whatever
                ' separator GetDirectories joins with.
                Dim nodeDir As String = path1 & "\" & getDirNameWithoutPath(dirStr)
                _xmlWriter.createNode(clsXMLwriter.eTipoNodo.folderdelpath, nodeDir.Replace(_base1, String.Empty).Replace(_base2, String.Empty).TrimStart("\"), String.Empty, 0)
                RaiseEvent writelog("DELETE DIR  -> " & nodeDir.Replace(_base1, String.Empty).Replace(_base2, String.Empty).TrimStart("\"))
            Else
                checkDirInPath(path1 & "\" & getDirNameWithoutPath(dirStr), path2 & "\" & getDirNameWithoutPath(dirStr))
            End If
        Next
    End Sub
    Private Sub checkFileinPath(ByVal path1 As String, ByVal path2 As String)
        Dim myFileArray As String()
        Dim nodeDir As String
        If Not System.IO.Directory.Exists(path1) Then Exit Sub
        myFileArray = System.IO.Directory.GetFiles(path1)
        For Each fileStr As String In myFileArray
            If System.IO.Directory.Exists(path2) Then
                ' The file name serves as the search pattern in path2, and an empty result means
                ' the file is missing there.
                If System.IO.Directory.GetFiles(path2, getFileNameWithoutPath(fileStr)).Length = 0 Then
                    nodeDir = path1 & "\" & getDirNameWithoutPath(fileStr)
                    ' Example: with path1 passed as "C:\a\", file x.txt becomes "C:\a\\x.txt".
                    ' Removing "C:\a\" leaves "\x.txt", and TrimStart gives "x.txt".
                    _xmlWriter.createNode(clsXMLwriter.eTipoNodo.filedelpath, nodeDir.Replace(_base1, String.Empty).Replace(_base2, String.Empty).TrimStart("\"), String.Empty, 0)
                    RaiseEvent writelog("DELETE FILE -> " & nodeDir.Replace(_base1, String.Empty).Replace(_base2, String.Empty).TrimStart("\"))
                End If
            End If
        Next
    End Sub
End Class
