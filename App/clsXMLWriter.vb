''' <summary>
''' Writes the signature and path-check XML: a configuration root holding a filesystem element,
''' whose children are a ver element and the file and folder entries. The constructor opens both
''' outer elements, and closeDoc must be called once, at the end, to close them and the file.
''' </summary>
Public Class clsXMLwriter
    Private writer As System.Xml.XmlTextWriter
    ''' <summary>
    ''' File and folder entries share element names. Only filehash adds hash and size children.
    ''' </summary>
    Public Enum eTipoNodo
        filehash
        folderhash
        filedelpath
        folderdelpath
    End Enum
    Public Sub New(ByVal path As String)
        writer = New System.Xml.XmlTextWriter(path, System.Text.Encoding.UTF8)
        writer.WriteStartDocument(True)
        writer.Formatting = System.Xml.Formatting.Indented
        writer.Indentation = 2
        writer.WriteStartElement("configuration")
        writer.WriteStartElement("filesystem")
    End Sub
    Public Sub closeDoc()
        writer.WriteEndElement()
        writer.WriteEndElement()
        writer.WriteEndDocument()
        writer.Close()
    End Sub
    Public Sub writeVersion(ByVal ver As String)
        writer.WriteStartElement("ver")
        writer.WriteString(ver)
        writer.WriteEndElement()
    End Sub
    Public Sub createNode(ByVal tipo As eTipoNodo, ByVal sFile As String, ByVal hash As String, ByVal size As Long)
        Select Case tipo
            Case eTipoNodo.filehash
                writer.WriteStartElement("file")
                writer.WriteStartElement("path")
                writer.WriteString(sFile)
                writer.WriteEndElement()

                writer.WriteStartElement("hash")
                writer.WriteString(hash)
                writer.WriteEndElement()

                writer.WriteStartElement("size")
                ' The Long size is written as text, and checkFile reads it back as a string.
                writer.WriteString(size)
                writer.WriteEndElement()
                writer.WriteEndElement()
            Case eTipoNodo.folderhash
                writer.WriteStartElement("folder")
                writer.WriteStartElement("path")
                writer.WriteString(sFile)
                writer.WriteEndElement()
                writer.WriteEndElement()
            ' Delete entries carry only a path, unlike filehash entries.
            Case eTipoNodo.filedelpath
                writer.WriteStartElement("file")
                writer.WriteStartElement("path")
                writer.WriteString(sFile)
                writer.WriteEndElement()
                writer.WriteEndElement()
            Case eTipoNodo.folderdelpath
                writer.WriteStartElement("folder")
                writer.WriteStartElement("path")
                writer.WriteString(sFile)
                writer.WriteEndElement()
                writer.WriteEndElement()
        End Select

    End Sub
End Class
