' Loads the installer's configuration once into module-level fields and exposes them through
' read-only properties. The XML comes from an embedded resource named "conf" if there is one;
' otherwise it comes from an encrypted "conf" file next to the executable. loadConstants must run
' before the properties are read, or they return empty strings and Nothing lists. The first
' localpath element becomes LOCALPATH and later ones go into ALTERNATIVEPATHS, which
' setAlternative can promote. Values starting with "REG:" are resolved through extractPath, which
' also sets ADMIN_REQ.
Imports System.Xml

Module constants
    ''' <summary>
    ''' Used only as the key for decrypting the conf file, when no embedded "conf" resource exists.
    ''' </summary>
    Public Const KEY As String = "<ENCRYPTION_KEY>"

    ''' <summary>
    ''' Holds the message of the last exception caught by loadConstants; a later successful load
    ''' does not clear it.
    ''' </summary>
    Public err As String = String.Empty


    Private _xmlr As XmlTextReader = Nothing
    Private _localpath As String = String.Empty
    Private _productname As String = String.Empty
    Private _starturl As String = String.Empty
    Private _target As String = String.Empty
    Private _prodid As String = String.Empty
    Private _secret As String = String.Empty
    Private _title As String = String.Empty
    Private _loggerUrl As String = String.Empty
    ''' <summary>
    ''' Stays Nothing unless the XML contains more than one localpath element.
    ''' </summary>
    Private _alternativePaths As List(Of String) = Nothing
    Private _sessionID As String = String.Empty
    ''' <summary>
    ''' Written only by extractPath, according to which registry key supplied the path.
    ''' </summary>
    Private _bAdminReq As Boolean = False
    Private _fileLicenza As String = String.Empty
    Private _filePrivacy As String = String.Empty
    Private _postInstallCode As String = String.Empty
    ''' <summary>
    ''' Both prevent lists stay Nothing until their element first appears in the XML.
    ''' </summary>
    Private _folderPreventUSB As List(Of String) = Nothing
    Private _folderPreventHD As List(Of String) = Nothing


    ''' <summary>
    ''' Returns True once the XML has been parsed and walked, and False on any exception, with the
    ''' message in err. Fields filled before a failure keep their values. A second call finds
    ''' _localpath already set, so every localpath then goes to the alternatives, and the list
    ''' elements are appended again as duplicates.
    ''' </summary>
    Public Function loadConstants() As Boolean
        Try

            Dim xdoc = New XmlDocument()

            Dim rawData As String = String.Empty
            '
            'Modalità RESOURCE
            '
            Dim eResConf As Object = My.Resources.Resources.ResourceManager.GetObject("conf")

            If Not eResConf Is Nothing Then
                rawData = eResConf.ToString()
            Else
                '
                'Modalità FILE conf
                '
                Dim xmlFile As String = System.Windows.Forms.Application.ExecutablePath
                ' Keeps the trailing backslash so that "conf" can be appended, e.g.
                ' C:\App\setup.exe gives C:\App\ and then C:\App\conf.
                Dim progPath As String = xmlFile.Substring(0, xmlFile.LastIndexOf("\") + 1)

                Dim enc = New Encryption.clsEncryption()
                rawData = enc.DecryptFile(progPath & "conf", KEY)
            End If


            ' Malformed or empty text throws here and ends up in the Catch, leaving every field at
            ' its default.
            xdoc.LoadXml(rawData)


            ' Only a top-level "configuration" element is read and unknown child names are
            ' ignored. For single-valued elements a repeated tag overwrites the earlier value, so
            ' the last one wins.
            For Each nodeconf As XmlNode In xdoc.ChildNodes
                Select Case nodeconf.Name
                    Case "configuration"
                        For Each node As XmlNode In nodeconf.ChildNodes
                            Select Case node.Name
                                Case "productname" : _productname = node.InnerText
                                Case "localpath"
                                    ' Only the first localpath element reaches this branch,
                                    ' because _localpath is non-empty afterwards.
                                    If _localpath.Length = 0 Then
                                        _localpath = node.InnerText
                                        ' If a REG: value cannot be resolved or its folder does
                                        ' not exist, _localpath keeps the raw "REG:..." text.
                                        If _localpath.StartsWith("REG:") Then
                                            ' extractPath looks the value up by _productname, so
                                            ' the productname element must come before localpath
                                            ' in the XML for that name to be used.
                                            Dim foundpath As String = extractPath(_localpath)

                                            If Not IO.Directory.Exists(foundpath) Then
                                                foundpath = String.Empty
                                            End If
                                            If (foundpath.Length > 0) Then
                                                _localpath = foundpath
                                            End If
                                        End If
                                    Else
                                        If _alternativePaths Is Nothing Then
                                            _alternativePaths = New List(Of String)
                                        End If
                                        ' Unlike the primary path, an unresolved REG: alternative
                                        ' is dropped rather than stored as raw text. Plain paths
                                        ' are added without checking that they exist.
                                        Dim foundpath As String = node.InnerText
                                        If (foundpath.StartsWith("REG:")) Then
                                            foundpath = extractPath(foundpath)
                                            If Not IO.Directory.Exists(foundpath) Then
                                                foundpath = String.Empty
                                            End If
                                        End If
                                        If (foundpath.Length > 0) Then
                                            _alternativePaths.Add(foundpath)
                                        End If
                                    End If
                                Case "starturl" : _starturl = node.InnerText
                                Case "prodid" : _prodid = node.InnerText
                                Case "secret" : _secret = node.InnerText
                                Case "target" : _target = node.InnerText
                                Case "title" : _title = node.InnerText
                                Case "logger" : _loggerUrl = node.InnerText
                                Case "file_licenza" : _fileLicenza = node.InnerText
                                Case "file_privacy" : _filePrivacy = node.InnerText
                                Case "post_install_code" : _postInstallCode = node.InnerText
                                ' Each non-empty element adds one entry; an empty element still
                                ' creates the list but adds nothing.
                                Case "usb_folder_prevent"
                                    If _folderPreventUSB Is Nothing Then
                                        _folderPreventUSB = New List(Of String)()
                                    End If

                                    Dim foldpath = node.InnerText
                                    If foldpath.Length > 0 Then
                                        _folderPreventUSB.Add(foldpath)
                                    End If
                                Case "hd_folder_prevent"
                                    If _folderPreventHD Is Nothing Then
                                        _folderPreventHD = New List(Of String)()
                                    End If

                                    Dim foldpath = node.InnerText
                                    If foldpath.Length > 0 Then
                                        _folderPreventHD.Add(foldpath)
                                    End If
                            End Select
                        Next
                End Select
            Next


            Return True

        Catch e As Exception
            ' Swallowing the exception lets callers test the Boolean result and show err instead
            ' of handling a throw.
            err = e.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Replaces LOCALPATH with the alternative at that index; the previous primary path is not put
    ''' back into the list. An index outside 0..Count-1 changes nothing.
    ''' </summary>
    Public Sub setAlternative(index As Integer)
        If index < _alternativePaths.Count And index >= 0 Then
            _localpath = _alternativePaths(index)
        End If
    End Sub

    ''' <summary>
    ''' Tries four registry keys in order: HKCU\Software, HKCU\Software\Wow6432Node, HKLM\Software,
    ''' then HKLM\Software\Wow6432Node. In each it reads the value named after the lower-cased
    ''' product name, and the first non-empty value wins. Example: "REG:Vendor\App" is looked up
    ''' first as HKCU "Software\Vendor\App". Returns an empty string when no key yields a value.
    ''' </summary>
    Public Function extractPath(ByVal regpath As String) As String
        Dim path As String = String.Empty

        'first search in current user registry hive
        Dim psub As String = regpath.Replace("REG:", "Software\")
        Dim reg As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(psub)
        If Not reg Is Nothing Then
            path = reg.GetValue(_productname.ToLower())
            reg.Close()
            If Not path Is Nothing AndAlso path.Length > 0 Then
                _bAdminReq = False
                Return path

                'admin isn't required
            Else
                'searching in Wow6432Node
                psub = regpath.Replace("REG:", "Software\Wow6432Node\")
                reg = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(psub)
                If Not reg Is Nothing Then
                    path = reg.GetValue(_productname.ToLower())
                    reg.Close()
                    If Not path Is Nothing AndAlso path.Length > 0 Then
                        _bAdminReq = False
                        Return path
                    End If
                End If
            End If
        End If

        ' Reached only when neither current-user key returned a path.
        If path Is Nothing OrElse path.Length = 0 Then
            'second search in local machine registry hive
            psub = regpath.Replace("REG:", "Software\")
            reg = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(psub)
            If Not reg Is Nothing Then
                path = reg.GetValue(_productname.ToLower())
                reg.Close()
                If Not path Is Nothing AndAlso path.Length > 0 Then
                    ' This is the only branch that sets ADMIN_REQ to True.
                    _bAdminReq = True
                    Return path
                End If
            End If
            'searching in Wow6432Node
            psub = regpath.Replace("REG:", "Software\Wow6432Node\")
            reg = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(psub)
            If Not reg Is Nothing Then
                path = reg.GetValue(_productname.ToLower())
                reg.Close()
                If Not path Is Nothing AndAlso path.Length > 0 Then
                    _bAdminReq = False
                    Return path
                End If
            End If
        End If

        Return String.Empty
    End Function

    Public ReadOnly Property PRODOTTO() As String
        Get
            Return _productname
        End Get
    End Property

    Public ReadOnly Property STARTURL() As String
        Get
            Return _starturl
        End Get
    End Property

    Public ReadOnly Property LOCALPATH() As String
        Get
            Return _localpath
        End Get
    End Property

    ''' <summary>
    ''' Returns the module's own list, so a caller that changes it also changes what setAlternative
    ''' indexes.
    ''' </summary>
    Public ReadOnly Property ALTERNATIVEPATHS() As List(Of String)
        Get
            Return _alternativePaths
        End Get
    End Property

    Public ReadOnly Property TARGET() As String
        Get
            Return _target
        End Get
    End Property

    Public ReadOnly Property PRODUCTID() As String
        Get
            Return _prodid
        End Get
    End Property

    Public ReadOnly Property SECRET() As String
        Get
            Return _secret
        End Get
    End Property

    Public ReadOnly Property TITLE() As String
        Get
            Return _title
        End Get
    End Property

    Public ReadOnly Property LOGGERURL() As String
        Get
            Return _loggerUrl
        End Get
    End Property

    ''' <summary>
    ''' The GUID is created on the first read and then reused, so every read in the process returns
    ''' the same value.
    ''' </summary>
    Public ReadOnly Property SESSIONID() As String
        Get
            If _sessionID.Length = 0 Then
                _sessionID = Guid.NewGuid.ToString()
            End If
            Return _sessionID
        End Get
    End Property

    ''' <summary>
    ''' Reflects the last extractPath call that found a value; it stays False when no registry
    ''' lookup succeeded.
    ''' </summary>
    Public ReadOnly Property ADMIN_REQ() As Boolean
        Get
            Return _bAdminReq
        End Get
    End Property

    Public ReadOnly Property FILELICENZA() As String
        Get
            Return _fileLicenza
        End Get
    End Property

    Public ReadOnly Property FILEPRIVACY() As String
        Get
            Return _filePrivacy
        End Get
    End Property

    Public ReadOnly Property USB_FOLDER_PREVENT() As List(Of String)
        Get
            Return _folderPreventUSB
        End Get
    End Property

    Public ReadOnly Property HD_FOLDER_PREVENT() As List(Of String)
        Get
            Return _folderPreventHD
        End Get
    End Property

    Public ReadOnly Property POSTINSTALL_CODE() As String
        Get
            Return _postInstallCode
        End Get
    End Property

End Module
