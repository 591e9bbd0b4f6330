Option Explicit On
Imports System.Management

''' <summary>
''' Builds an installation code from a License and a SendData hardware snapshot: a control
''' character, a body chosen by the license's hardware check type, an hours-based time chunk, and a
''' trailing checksum.
''' </summary>
Public Class InstallationCodeBuilder
    Private hardware As SendData
    Private license As License
    ''' <summary>
    ''' Set by whichever body branch runs and combined in buildControlChar: 0 for a MAC address, 1
    ''' for a CPU id, 4 for a virtual device.
    ''' </summary>
    Private firstChunkValue = 0
    Private secondChunkValue = 0
    Private thirdChunkValue = 0

    Public Function buildInstallationCode(ByVal license As License, ByVal hardware As SendData) As String
        Dim result As String = ""
        Me.license = license
        Me.hardware = hardware

        ' The branch determines the body. NONE yields 9 characters from virtual devices, PC yields
        ' 5+4 hardware characters, and USB yields up to 9 characters of the usb_id.
        Select Case license.hardwareCheckType

            Case License.HardwareCheckTypeE.NONE
                'in this modality we don't check nothing but we send two virtual device

                If license.virtualDevices Is Nothing Then
                    Dim codes As New List(Of String)
                    codes.Add(generateVirtualDevice(5))
                    codes.Add(generateVirtualDevice(4))
                    license.virtualDevices = codes
                End If

                firstChunkValue = 4
                secondChunkValue = 4
                result = (license.virtualDevices.Item(0) & license.virtualDevices.Item(1))
            Case License.HardwareCheckTypeE.PC
                ' 2 chunk of 5 digit
                Dim chunk1 As String = ""
                Dim chunk2 As String = ""
                ' If a chunk fails, the error is logged and that chunk stays empty, so the code
                ' comes out shorter instead of the call failing.
                Try
                    chunk1 = prepareChunk(buildFirstChunk(), 5)
                Catch ex As Exception
                    Logger.error("Unable to build l1", ex)
                End Try
                Try
                    chunk2 = prepareChunk(buildSecondChunk(), 4)
                Catch ex As Exception
                    Logger.error("Unable to build l2", ex)
                End Try
                result = (chunk1 & chunk2)
            Case License.HardwareCheckTypeE.USB
                ' usb check, only 1 digit
                Try
                    thirdChunkValue = 1
                    If Not String.IsNullOrEmpty(hardware.usb_id) Then
                        ' Takes the character at index 9 and the 8 characters from index 12. A
                        ' usb_id shorter than 20 characters throws here or on the next line; the
                        ' Catch then leaves an empty or one-character body.
                        result = hardware.usb_id.Substring(9, 1)
                        result = result & hardware.usb_id.Substring(12, 8)
                        Logger.info("USB code " & result, Nothing)
                    Else
                        Logger.error("No USB code", Nothing)
                    End If
                Catch ex As Exception
                    Logger.error("Unable to build usb ic ", ex)
                End Try
        End Select

        Dim timeChunk As String = prepareChunk(buildTimestamp(), 4)
        result += timeChunk
        result = Utils.replaceNoBase36Number(result, "A")
        ' The control character is prepended before the checksum, so the checksum covers it too.
        result = buildControlChar() + result
        Return result + Utils.base36CheckSum(result)
    End Function

    Private Function generateVirtualDevice(ByVal numChars As Integer) As String
        Dim virtualDevice As String = ""
        Dim maxVal As Long = CLng(Utils.base36ToDec("99999"))
        ' Picks a random number bounded by the decimal value of base-36 "99999" and renders it in
        ' base 36.
        Dim i As Long = Utils.RandomNumber(CInt(maxVal), 0)
        virtualDevice = Utils.decToBase36(i)
        Return prepareChunk(virtualDevice, numChars)
    End Function

    ''' <summary>
    ''' Pads the string on the left with "A" or keeps only its rightmost characters. For example,
    ''' "1Z" with 5 gives "AAA1Z", and "ABCDEFG" with 4 gives "DEFG"; Nothing gives all "A".
    ''' </summary>
    Private Function prepareChunk(ByVal str As String, ByVal numChar As Integer) As String
        Dim chunk As String = ""
        If str Is Nothing Then
            str = ""
        End If

        If str.Length < numChar Then

            For i As Integer = str.Length To numChar - 1
                chunk += "A"
            Next

            chunk += str

        ElseIf str.Length > numChar Then
            chunk = str.Substring(str.Length - numChar)
        Else

            chunk = str
        End If

        Return chunk
    End Function

    ''' <summary>
    ''' Packs the three source flags into one number. NONE gives 4&lt;&lt;2 + 4&lt;&lt;1 = 24, PC
    ''' with a volume id and a MAC address gives 0, and USB gives 1.
    ''' </summary>
    Private Function buildControlChar() As String
        Dim res As Integer = 0
        res += (secondChunkValue << 2)
        res += (firstChunkValue << 1)
        res += thirdChunkValue
        Return Utils.decToBase36(res)
    End Function

    Private Function buildSecondChunk() As String
        Dim secondChunk As String = ""
        If hardware Is Nothing Then
            Logger.error("Try to build installation code without hardware informations.", Nothing)
            Return secondChunk
        End If

        ' Prefers the volume id, then the motherboard id, and finally falls back to the license's
        ' second virtual device.
        If hardware.volume_id IsNot Nothing AndAlso Not hardware.volume_id.Trim = String.Empty Then
            Logger.debug("ic 2 volume_id " & hardware.volume_id, Nothing)
            secondChunkValue = 0

            secondChunk = compressVolumeId()
        ElseIf hardware.mb_id IsNot Nothing AndAlso Not hardware.mb_id.Trim = String.Empty Then
            Logger.debug("ic 2 mb_id " & hardware.mb_id, Nothing)
            secondChunkValue = 1

            secondChunk = hardware.mb_id
        Else
            secondChunkValue = 4

            If license.virtualDevices Is Nothing Then
                license.virtualDevices = New List(Of String)()
            End If
            ' A blank first entry keeps the generated device at index 1, so it does not occupy the
            ' first chunk's slot.
            If license.virtualDevices.Count = 0 Then
                license.virtualDevices.Add("")
            End If
            If license.virtualDevices.Count < 2 OrElse license.virtualDevices.Item(1) Is Nothing OrElse license.virtualDevices.Item(1).Trim = String.Empty Then
                license.virtualDevices.Add(generateVirtualDevice(5))
            End If

            secondChunk = license.virtualDevices.Item(1)
            Logger.debug("ic 2 virtual " & license.virtualDevices.Item(1), Nothing)
        End If

        Return secondChunk
    End Function

    Private Function buildFirstChunk() As String
        Dim firstChunk As String = String.Empty
        ' Prefers the MAC address, then the CPU id, and finally falls back to the license's first
        ' virtual device.
        If hardware.mac_address IsNot Nothing AndAlso Not hardware.mac_address = String.Empty Then
            Logger.debug("ic 1 mac " & hardware.mac_address, Nothing)
            firstChunkValue = 0

            firstChunk = compressMacAddress()
        ElseIf Not hardware.cpu_id = String.Empty Then
            Logger.debug("ic 1 cpu " & hardware.cpu_id, Nothing)
            firstChunkValue = 1

            firstChunk = hardware.cpu_id
        Else
            firstChunkValue = 4

            If license.virtualDevices Is Nothing Then
                license.virtualDevices = New List(Of String)()
            End If
            If license.virtualDevices.Count = 0 OrElse license.virtualDevices(0) Is Nothing Then
                license.virtualDevices.Add(generateVirtualDevice(5))
            End If
            firstChunk = license.virtualDevices.Item(0)
            Logger.debug("ic 1 virtual device " & license.virtualDevices.Item(0), Nothing)
        End If

        Return firstChunk
    End Function

    Private Function compressMacAddress() As String
        Dim temp As String = hardware.mac_address.Replace(":", "")
        ' The MAC address without colons is read as one hexadecimal number, so it must fit in a
        ' Long. Invalid hex throws, and the caller's Catch handles it.
        Dim ms As Long = Long.Parse(temp, Globalization.NumberStyles.AllowHexSpecifier)
        temp = Utils.decToBase36(ms)
        Return temp
    End Function

    Private Function compressVolumeId() As String
        Dim temp As String = hardware.volume_id
        Return temp
    End Function

    Private Function buildTimestamp() As String
        Dim timeStamp As String

        Dim d As Date = DateTime.Parse("01/01/2010 00:00:00")
        Dim d1970 As Date = DateTime.Parse("01/01/1970 00:00:00")
        ' Ticks are 100 ns units, so dividing by 10^7 gives the seconds from 1970 to 2010.
        Dim d2010 As Long = CLng((d.Ticks - d1970.Ticks) / (10 ^ 7))
        ' license.time is read as seconds since 1970 and rebased to 2010. For example, a value of
        ' d2010 + 7200 leaves 7200 here.
        Dim time As Long = Integer.Parse(license.time) - d2010
        ' Converts seconds to hours; assigning the division result back to a Long rounds it. 7200
        ' becomes 2, which is encoded as "2" and padded to "AAA2" by the caller.
        time = time / (60 * 60)
        If time < 0 Then
            ' Times before 2010 are encoded as "0", which the caller pads to "AAA0".
            Return 0 'impossible deactivate before registration so set it activate since the birth
        End If

        timeStamp = Utils.decToBase36(time)
        Return timeStamp
    End Function
End Class
