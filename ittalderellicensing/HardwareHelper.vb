' Builds a SendData record of machine identifiers (MAC address, serial of drive C:, processor ID,
' motherboard serial, matching USB disk serials) and descriptive details (host names, domain,
' user, LAN IP, screen size, CPU and OS names), mostly through WMI queries with System.Management.
' readHardwareData is the entry point: it calls each private reader in turn and copies the results
' into the record. The identifier readers log their own failures and fall back to an empty string,
' so one unreadable component leaves a blank field instead of aborting the whole read. All members
' are Shared and keep no state between calls, so they can be called in any order.
Imports System.Management

''' <summary>
''' Legge i dati hardware.
''' </summary>
Public Class HardwareHelper

    ''' <summary>
    ''' Fills the same SendData fields with fixed literal values and runs no WMI or network query,
    ''' so callers get a predictable record. usb_codes is never assigned here.
    ''' </summary>
    Public Shared Function readHardwareDataStub() As SendData
        Dim result As New SendData

        Logger.debug("Read hardware data stub", Nothing)

        result.mac_address = "000000000000"
        result.volume_id = "9KS49T2707RL"
        result.cpu_id = "BFEBFBFF00010676"
        result.mb_id = ""
        result.usb_id = ""

        result.host_name = "WIN"
        result.netbios_name = "win"
        result.domain = "WIN"

        result.logged_user_name = "TESTUSER"
        result.ip_lan = ""
        result.virtual_machine_type = ""
        result.screen_resolution = ""
        result.cpu_name = ""
        result.os_name = ""

        Return result
    End Function

    Public Shared Function readHardwareData() As SendData
        Dim result As New SendData

        Logger.debug("Read hardware data", Nothing)

        ' Each identifier read has its own Try, so a failure in one leaves that field empty and
        ' the later reads still run. The readers also catch internally, so these handlers only see
        ' exceptions that escape them.
        Try
            result.mac_address = readMacAddress()
        Catch ex As Exception
            result.mac_address = ""
            Logger.warn("Unable to read mac informations", ex)
        End Try

        Try
            result.volume_id = readHDDSerialNumber("C", 3)
        Catch ex As Exception
            result.volume_id = ""
            Logger.warn("Unable to read hdd informations", ex)
        End Try

        Try
            result.cpu_id = readCPUID()
        Catch ex As Exception
            result.cpu_id = ""
            Logger.warn("Unable to read cpu informations", ex)
        End Try

        Try
            result.mb_id = readMBID()
        Catch ex As Exception
            result.mb_id = ""
            Logger.warn("Unable to read mb id informations", ex)
        End Try

        Try
            ' The empty list is replaced by the returned list on the next line. If that call
            ' throws, usb_codes stays as this empty list and usb_id keeps SendData's default.
            result.usb_codes = New List(Of String)
            result.usb_codes = readUSBSerialNumber()
            ' usb_id takes only the first matching USB serial; the full list stays in usb_codes.
            If result.usb_codes.Count > 0 Then
                result.usb_id = result.usb_codes(0)
            End If
        Catch ex As Exception
            Logger.warn("Unable to read USB id informations", ex)
        End Try

        ' From here on, the calls have no surrounding Try. An exception from readCPUName or any
        ' other reader without its own handler propagates out of readHardwareData.
        result.host_name = readHostname()
        result.netbios_name = readNetBIOS()
        result.domain = readDomain()
        result.logged_user_name = Environment.UserName
        result.ip_lan = readLanIP()
        result.virtual_machine_type = readVirtuale()
        result.screen_resolution = readScreenResolution()
        result.cpu_name = readCPUName()
        result.os_name = readOSName()


        Return result
    End Function

    Private Shared Function readCPUName() As String
        Dim objSearch As ManagementObjectSearcher = New ManagementObjectSearcher("select * from Win32_Processor")
        Dim objMoc As ManagementObjectCollection = objSearch.Get()
        ' Returns the name of the first processor WMI enumerates, or "" when there is none. WMI
        ' errors are not caught here.
        For Each objMgt As ManagementObject In objMoc
            Return objMgt.Properties("name").Value.ToString()
        Next
        Return ""
    End Function

    Private Shared Function readOSName() As String
        ' With the 64-bit suffix, the pieces are joined as FullName, space, Platform, space, "
        ' 64bit ", Version. This yields doubled spaces, for example "Name Win32NT  64bit 6.1...".
        Dim result As String = My.Computer.Info.OSFullName & " " & My.Computer.Info.OSPlatform & " "
        If is64Bit Then
            result = result & " 64bit "
        End If
        result = result & My.Computer.Info.OSVersion()
        Return result
    End Function

    Private Shared Function is64Bit() As Boolean
        ' Checks the pointer size of the running process, so a 32-bit process on a 64-bit OS
        ' returns False.
        If IntPtr.Size = 8 Then
            Return True
        End If
        Return False
    End Function

    Private Shared Function readScreenResolution() As String
        Dim width As Integer = Screen.PrimaryScreen.Bounds.Width
        Dim height As Integer = Screen.PrimaryScreen.Bounds.Height
        ' For a 1920 by 1080 primary screen, this produces "1920 X 1080".
        Return width & " X " & height
    End Function

    Private Shared Function readLanIP() As String
        Dim ip As String = ""
        Try
            Dim networkConfigMng As ManagementClass = New ManagementClass("Win32_NetworkAdapterConfiguration")
            Dim networkConfigs As ManagementObjectCollection = networkConfigMng.GetInstances()
            For Each adapter As ManagementObject In networkConfigs
                ' Takes the first address of the first IP-enabled adapter whose IPAddress array is
                ' non-empty. Adapters are taken in WMI enumeration order, and the first address
                ' may be IPv4 or IPv6 depending on that order.
                If adapter("IPEnabled") = True Then
                    Dim addresses() As String = adapter("IPAddress")
                    If (Not addresses Is Nothing) AndAlso addresses.Length > 0 Then
                        ip = adapter("IPAddress")(0)
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            ' On failure this logs the error and returns "". The error is not rethrown.
            Logger.error("Unable to find IP address", ex)
        End Try
        Return ip
    End Function

    Private Shared Function readNetBIOS() As String
        Return System.Net.Dns.GetHostName
    End Function

    Private Shared Function readHostname() As String
        Return SystemInformation.ComputerName
    End Function

    Private Shared Function readDomain() As String
        Return Environment.UserDomainName
    End Function

    Public Shared Function readTimestamp() As String
        ' The count is UTC now measured against a 1970-01-01 midnight value. Both sides are raw
        ' tick counts at 10,000,000 ticks per second.
        Dim epoch As Long = DateTime.UtcNow.Ticks - DateTime.Parse("01/01/1970 00:00:00").Ticks
        ' "/" is floating division, and assigning back to a Long rounds rather than truncates. For
        ' example, 15,000,000 ticks (1.5 s) becomes 2, not 1.
        epoch /= 10000000
        Return epoch.ToString
    End Function

    Private Shared Function readMacAddress() As String
        Dim mac As String = String.Empty
        Try
            For Each nic As System.Net.NetworkInformation.NetworkInterface In System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces
                ' Only Ethernet interfaces are considered. The loop stops at the first one with a
                ' non-empty address. If none has one, mac keeps the last Ethernet value read, or
                ' String.Empty if no Ethernet interface exists. PhysicalAddress.ToString gives hex
                ' digits with no separators.
                If nic.NetworkInterfaceType = System.Net.NetworkInformation.NetworkInterfaceType.Ethernet Then
                    mac = nic.GetPhysicalAddress().ToString
                    If mac.Trim <> String.Empty Then
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            Logger.error("Unable to read mac address", ex)
        End Try
        Return mac
    End Function

    Private Shared Function readMBID() As String
        Dim result As String = ""
        Try
            Dim oReturnCollection As ManagementObjectCollection
            Dim oSearcher As ManagementObjectSearcher = New ManagementObjectSearcher("SELECT * FROM Win32_BaseBoard")
            oReturnCollection = oSearcher.Get()
            Dim str As String = ""
            ' Only the first baseboard's serial is read. A reported value of "None" is turned into
            ' "" at the next check.
            For Each oManagementObject As ManagementObject In oReturnCollection
                result = oManagementObject("SerialNumber").ToString()
                Exit For
            Next
            If result.Trim() = "None" Then
                result = ""
            End If
        Catch ex As Exception
            Logger.error("Unable to read mb id.", ex)
        End Try
        Return result
    End Function

    Private Shared Function readCPUID() As String
        Dim result As String = String.Empty
        Try
            Dim mc As New ManagementClass("win32_processor")
            Dim moc As ManagementObjectCollection = mc.GetInstances()
            ' Only the first processor's processorID is used.
            For Each mo As ManagementObject In moc
                If (result = "") Then
                    result = mo.Properties("processorID").Value.ToString()
                    Exit For
                End If
            Next
        Catch ex As Exception
            Logger.error("Unable to read cpu id", ex)
        End Try
        Return result
    End Function

    Private Shared Function readHDDSerialNumber(ByVal DriveLetter As String, Optional ByVal type As Integer = 3) As String
        Dim result As String = ""
        If DriveLetter = String.Empty Then
            Return result
        End If
        Dim proc As New Process()
        ' Windows major version 6 or higher uses the direct Win32_DiskDrive SerialNumber. Older
        ' versions use the index mapping in readHddSerialWinXp. The result is trimmed, so padded
        ' serials compare cleanly.
        If Environment.OSVersion.Version.Major >= 6 Then
            result = readHddSerialWinVista(DriveLetter, type)
        Else
            result = readHddSerialWinXp(DriveLetter, type)
        End If
        Return result.Trim
    End Function

    Private Shared Function readHddSerialWinVista(ByVal DriveLetter As String, ByVal type As Integer) As String
        Dim result As String = ""
        Try
            Dim oSearcher As ManagementObjectSearcher = New ManagementObjectSearcher( _
                "SELECT * FROM Win32_LogicalDisk WHERE DriveType=" & type.ToString)
            For Each logicDisk As ManagementObject In oSearcher.Get()
                ' DeviceID has the form "C:", so the letter parameter must not include a colon.
                ' The query only returns logical disks of the requested DriveType; type 3 is a
                ' local fixed disk. If several partitions or drives are related, the last serial
                ' read wins.
                If logicDisk("DeviceID") = DriveLetter & ":" Then
                    Dim partitions As ManagementObjectCollection = logicDisk.GetRelated("Win32_DiskPartition")
                    For Each partition As ManagementObject In partitions
                        For Each drv As ManagementObject In partition.GetRelated("Win32_DiskDrive")
                            result = drv("SerialNumber")
                        Next
                    Next
                End If
            Next
        Catch ex As Exception
            Logger.error("Unable to read serial disk data " & DriveLetter, ex)
        End Try
        Return result
    End Function

    Private Shared Function readHddSerialWinXp(ByVal DriveLetter As String, ByVal type As Integer) As String
        Dim result As String = ""
        Try
            Dim oSearcher As ManagementObjectSearcher = New ManagementObjectSearcher( _
                "SELECT * FROM Win32_LogicalDisk WHERE DriveType=" & type.ToString)
            For Each logicDisk As ManagementObject In oSearcher.Get()
                If logicDisk("DeviceID") = DriveLetter & ":" Then
                    Dim partitions As ManagementObjectCollection = logicDisk.GetRelated("Win32_DiskPartition")
                    For Each partition As ManagementObject In partitions
                        For Each diskDrive As ManagementObject In partition.GetRelated("Win32_DiskDrive")
                            Dim i As Integer
                            Dim moDiskDrives As ManagementObjectSearcher

                            Dim mcDiskDrives As New ManagementClass("Win32_DiskDrive")
                            Dim moc As ManagementObjectCollection = mcDiskDrives.GetInstances()
                            i = 0
                            ' i becomes the 1-based position of this drive in the Win32_DiskDrive
                            ' enumeration. If no DeviceID matches, i ends equal to the number of
                            ' drives.
                            For Each mo As ManagementObject In moc
                                i = i + 1
                                If (mo("DeviceID").ToString = diskDrive("DeviceID").ToString) Then
                                    Exit For
                                End If
                            Next

                            moDiskDrives = New ManagementObjectSearcher("SELECT * FROM Win32_PhysicalMedia")
                            Dim j As Integer = 0
                            ' Picks the Win32_PhysicalMedia entry at the same position i. For
                            ' example, the second disk drive maps to the second physical media
                            ' entry. This relies on both queries listing disks in the same order.
                            For Each mo As ManagementObject In moDiskDrives.Get()
                                j = j + 1
                                If (j = i) Then
                                    result = mo("SerialNumber").ToString
                                    Exit For
                                End If
                            Next
                        Next
                    Next
                End If
            Next
        Catch ex As Exception
            Logger.error("Unable to read hdd volume id for: " & DriveLetter, ex)
        End Try
        Return result
    End Function

    Public Shared Function isRemovableMedia(ByVal driveLetter As String) As Boolean
        ' Expects a single drive letter without a colon: "E" is checked, while "E:" or "" return
        ' False straight away. DriveType=2 selects removable logical disks.
        If driveLetter.Trim = String.Empty Or driveLetter.Length > 1 Then
            Return False
        End If
        Dim result As Boolean = False
        Try
            Dim oSearcher As ManagementObjectSearcher = _
                New ManagementObjectSearcher( _
                "SELECT * FROM Win32_LogicalDisk WHERE DriveType=2")
            For Each logicDisk As ManagementObject In oSearcher.Get()
                If logicDisk("DeviceID") = driveLetter & ":" Then
                    result = True
                    Exit For
                End If
            Next
        Catch ex As Exception
            Logger.error("Unable to read removable data for: " & driveLetter, ex)
        End Try
        Return result
    End Function

    Public Shared Function readUSBSerialNumber() As List(Of String)
        Dim result As New List(Of String)
        Dim moCollection As ManagementObjectCollection
        Dim searcher As ManagementObjectSearcher
        Dim moInterface As ManagementObject
        Dim pnpid As String
        Dim serialNumber As String

        Try
            searcher = New ManagementObjectSearcher("select * from Win32_DiskDrive")
            moCollection = searcher.Get()

            For Each moInterface In moCollection
                ' Each drive has its own Try, so an error on one drive is logged as a warning and
                ' the loop moves on to the next.
                Try
                    pnpid = moInterface("PNPDeviceID")

                    ' Only drives whose PNPDeviceID starts with "USB" are examined. The ID is
                    ' upper-cased before the marker test.
                    If pnpid.StartsWith("USB") Then
                        serialNumber = pnpid.ToUpper()

                        If Not String.IsNullOrEmpty(serialNumber) And serialNumber.Contains("ALF1DAEAR") Or serialNumber.Contains("ALF3DAEAR") Then
                            ' Keeps the text from the last "ALF" onward. For example,
                            ' "USBSTOR\DISK\XYZALF1DAEAR123" becomes "ALF1DAEAR123".
                            serialNumber = serialNumber.Substring(serialNumber.LastIndexOf("ALF"))
                            result.Add(serialNumber)
                        End If
                    End If

                    If moInterface IsNot Nothing Then
                        ' Each ManagementObject is disposed as soon as it has been examined,
                        ' before moving to the next drive.
                        moInterface.Dispose()
                    End If

                    moInterface = Nothing

                Catch ex As Exception
                    Logger.warn("Error reading data", ex)
                End Try
            Next

            searcher.Dispose()
            searcher = Nothing
        Catch ex As Exception
            ' If the query itself fails, this is logged at info level without the exception, and
            ' whatever was collected so far is returned.
            Logger.info("Unable to read USB serial numer", Nothing)
        End Try

        Return result
    End Function

    Private Shared Function readVirtuale() As String
        Dim ris As String = ""

        Return ris
    End Function

End Class
