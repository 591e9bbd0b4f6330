Imports System.Net
Imports System.Text
Imports System.Security.Cryptography
Imports System.Reflection
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Web

Public Class Utils
    ''' <summary>
    ''' Digit table for the base-36 helpers: a character's index is its value, so 'A' is 0, 'Z' is
    ''' 25 and '9' is 35, and only uppercase letters count as digits.
    ''' </summary>
    Private Const base36_numbers As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789"

    ''' <summary>
    ''' Hashes the ASCII bytes of str and returns the 16-byte digest as 32 uppercase hex characters
    ''' with BitConverter's dashes removed; characters outside ASCII are encoded as '?' before
    ''' hashing.
    ''' </summary>
    Public Shared Function MD5(str As String) As String
        Dim x As New System.Security.Cryptography.MD5CryptoServiceProvider
        Dim bytes() As Byte = System.Text.Encoding.ASCII.GetBytes(str)
        bytes = x.ComputeHash(bytes)
        Dim s As String = System.BitConverter.ToString(bytes)
        s = s.Replace("-", "")
        Return s
    End Function

    ''' <summary>
    ''' Converts a non-negative number to base 36 with this class's digit table, building the string
    ''' from the least significant digit leftward; 40 gives remainder 4 ('E') then quotient 1 ('B'),
    ''' so "BE", and 0 gives "A".
    ''' </summary>
    Public Shared Function decToBase36(num As Int64) As String
        Dim base As Integer = 36, s As String = ""
        Do While num >= base
            Dim m As Int64 = num Mod base
            s = base36_numbers(m) & s
            num = Math.Truncate(num / base)
        Loop
        s = base36_numbers(num) & s
        Return s
    End Function

    ''' <summary>
    ''' Reverse of decToBase36: sums each digit's value times 36 to the power of its position, so
    ''' "BE" gives 1*36 + 4 = 40. Any character outside the digit table, lowercase letters included
    ''' because the check runs before upper-casing, makes it return 0. The argument is ByRef, so the
    ''' caller's variable is replaced by its uppercase form.
    ''' </summary>
    Public Shared Function base36ToDec(ByRef val As String) As ULong
        Dim base As Integer = 36, dec_num As Int64 = 0, pot As Integer
        If Not isBase36Number(val) Then
            Return 0
        End If
        val = val.ToUpper
        pot = val.Length - 1
        For i As Integer = 0 To val.Length - 1
            dec_num += base36_numbers.IndexOf(val(i)) * base ^ pot
            pot -= 1
        Next
        Return dec_num
    End Function

    ''' <summary>
    ''' True when every character is in the digit table; an empty string is true.
    ''' </summary>
    Public Shared Function isBase36Number(value As String) As Boolean
        For j As Integer = 0 To value.Length - 1
            If base36_numbers.IndexOf(value(j)) = -1 Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Copies value with each character outside the digit table replaced by the replace string, so
    ''' the length changes when replace is not exactly one character.
    ''' </summary>
    Public Shared Function replaceNoBase36Number(value As String, replace As String) As String
        Dim newStr As String = ""
        For j As Integer = 0 To value.Length - 1
            If base36_numbers.IndexOf(value(j)) = -1 Then
                newStr &= replace
            Else
                newStr &= value(j)
            End If
        Next
        Return newStr
    End Function

    ''' <summary>
    ''' Two-character checksum over an even-length base-36 string, returning "" for odd lengths. It
    ''' starts from "99" (35*36 + 35 = 1295), XORs in each two-character pair read as a number and
    ''' keeps the total below 1295 with Mod, so it fits in two digits; an empty string yields "99".
    ''' </summary>
    Public Shared Function base36CheckSum(str As String) As String
        If str.Length Mod 2 <> 0 Then
            Return ""
        End If
        Dim res As String, tmp_s As String = "99", tmp1 As String = base36ToDec(tmp_s)
        Dim tmp2 As Int64
        For i As Integer = 0 To str.Length - 1 Step 2
            tmp_s = str(i) & str(i + 1)
            tmp2 = base36ToDec(tmp_s)
            tmp1 = tmp1 Xor tmp2
            tmp1 = tmp1 Mod 1295
        Next
        res = decToBase36(tmp1)
        ' A one-digit result such as "F" (5) gets one leading 'A', the zero digit, giving "AF".
        If res.Length < 2 Then
            For i As Integer = res.Length To 1
                res = "A" & res
            Next
        End If
        Return res
    End Function

    ''' <summary>
    ''' Folds the 16-byte MD5 of the ASCII input into 64 bits by XORing its two 8-byte halves into
    ''' an all-ones start value, which equals the bitwise complement of half1 XOR half2. It returns
    ''' those 8 bytes as 16 uppercase hex characters in BitConverter's byte order.
    ''' </summary>
    Public Shared Function MD5_64bit(str As String) As String
        Dim x As New MD5CryptoServiceProvider
        Dim bytes() As Byte = System.Text.Encoding.ASCII.GetBytes(str)
        bytes = x.ComputeHash(bytes)
        Dim final As UInt64
        final = UInt64.MaxValue
        For j As Integer = 0 To bytes.Length - 1 Step 8
            final = final Xor BitConverter.ToUInt64(bytes, j)
        Next
        Dim res() As Byte = BitConverter.GetBytes(final)
        Dim s As String = BitConverter.ToString(res)
        s = s.Replace("-", "")
        Return s
    End Function

    ''' <summary>
    ''' Returns a new array with the source elements from start up to but not including _end, so
    ''' start 2 and _end 5 copies indices 2, 3 and 4; equal bounds give an empty array and a
    ''' negative _end returns Nothing.
    ''' </summary>
    Public Shared Function Slice(Of T As New)(ByVal source() As T, ByVal start As Integer, ByVal _end As Integer) As T()
        If _end < 0 Then
            Return Nothing
        End If
        Dim length As Integer = _end - start
        Dim result(length - 1) As T
        For i As Integer = 0 To length - 1
            result(i) = source(i + start)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Probes the license server with a request to serverUrl plus "?test=true" through the default
    ''' proxy with the current user's credentials. Any response counts as reachable, while an
    ''' exception, which GetResponse also raises for error HTTP statuses, is logged and gives False.
    ''' </summary>
    Public Shared Function IsConnectionAvailable() As Boolean
        Dim uri As New System.Uri(LicenseManager.instance.serverUrl + "?test=true")
        Dim objWebReq As System.Net.WebRequest, response As System.Net.WebResponse = Nothing
        objWebReq = System.Net.WebRequest.Create(uri)
        objWebReq.Proxy = System.Net.WebProxy.GetDefaultProxy()
        objWebReq.Proxy.Credentials = CredentialCache.DefaultCredentials
        Dim res As Boolean = False
        Try
            response = objWebReq.GetResponse()
            response.Close()
            objWebReq = Nothing
            res = True
        Catch ex As Exception
            Logger.info("Connection exception", ex)
            objWebReq = Nothing
        End Try
        Return res
    End Function

    Public Shared Function validateMail(emailAddress As String) As Boolean
        If emailAddress.Trim = String.Empty Then Return False

        Dim pattern As String = "^[a-zA-Z][\w\.-]*[a-zA-Z0-9]@[a-zA-Z0-9][\w\.-]*[a-zA-Z0-9]\.[a-zA-Z][a-zA-Z\.]*[a-zA-Z]$"
        Dim emailAddressMatch As Match = Regex.Match(emailAddress, pattern)
        If emailAddressMatch.Success Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Groups a serial into fours separated by dashes, returning "" unless the trimmed length is 16
    ''' to 19. A dash follows every fourth character and the result is cut to 19 characters, so
    ''' "ABCDEFGHIJKLMNOP" becomes "ABCD-EFGH-IJKL-MNOP" with the trailing dash dropped; the
    ''' 16-character minimum keeps the Substring in range.
    ''' </summary>
    Public Shared Function formatSerial(str As String) As String
        Dim s As String = ""
        If str Is Nothing OrElse str.Trim.Length < 16 Or str.Trim.Length > 19 Then Return s
        For i As Integer = 0 To str.Length - 1
            s &= str(i)
            If (i + 1) Mod 4 = 0 Then s &= "-"
        Next
        s = s.Substring(0, 19)
        Return s
    End Function

    ''' <summary>
    ''' Returns a value from MinNumber up to but excluding MaxNumber, swapping the bounds when they
    ''' arrive reversed; equal bounds return that value. The generator is seeded with the current
    ''' millisecond (0 to 999), so calls within the same millisecond return the same number.
    ''' </summary>
    Public Shared Function RandomNumber(ByVal MaxNumber As Integer, Optional ByVal MinNumber As Integer = 0) As Integer
        'initialize random number generator
        Dim r As New Random(System.DateTime.Now.Millisecond)
        If MinNumber > MaxNumber Then
            Dim t As Integer = MinNumber
            MinNumber = MaxNumber
            MaxNumber = t
        End If

        Return r.Next(MinNumber, MaxNumber)
    End Function

    ''' <summary>
    ''' DES-encrypts the UTF-8 bytes of value with the UTF-8 bytes of key and iv, which must each
    ''' come to 8 bytes, using the provider's default CBC mode and PKCS7 padding, and returns the
    ''' ciphertext as Base64.
    ''' </summary>
    Public Shared Function DESCripto(ByVal value As String, ByVal key As String, ByVal iv As String) As String
        Dim data As Byte() = System.Text.Encoding.UTF8.GetBytes(value)
        Dim key_t As Byte() = System.Text.Encoding.UTF8.GetBytes(key)
        Dim iv_t As Byte() = System.Text.Encoding.UTF8.GetBytes(iv)
        Dim DES As New System.Security.Cryptography.DESCryptoServiceProvider()
        Dim DESEncrypter As System.Security.Cryptography.ICryptoTransform = DES.CreateEncryptor(key_t, iv_t)
        Dim Buffer As Byte() = DESEncrypter.TransformFinalBlock(data, 0, data.Length)
        Return Convert.ToBase64String(Buffer)
    End Function

    ''' <summary>
    ''' Flattens obj's public fields, then its public properties, into delimiter-prefixed name=value
    ''' pairs such as "&amp;a=x&amp;b=y" for delimiter "&amp;". String fields are read directly; any
    ''' other field is read as a List(Of String), joined with trailing spaces and skipped when
    ''' empty. A Nothing value becomes an empty value.
    ''' </summary>
    Public Shared Function serializeObject(obj As Object, delimiter As String) As String
        Dim s As String = ""
        Dim fields As FieldInfo() = obj.GetType().GetFields()
        Dim ps As PropertyInfo()
        Dim val As String
        Dim value_list As List(Of String)

        For Each fi As FieldInfo In fields
            val = ""
            If fi.FieldType.Name = "String" Then
                val = CallByName(obj, fi.Name, CallType.Get)
            Else
                value_list = CallByName(obj, fi.Name, CallType.Get)
                If value_list.Count < 1 Then Continue For
                For Each str As String In value_list
                    val &= str & " "
                Next
            End If

            ' Delimiter and '=' characters inside a value become spaces so the pairs can be split
            ' apart again; "a=b&c" with delimiter "&" becomes "a b c".
            If Not val Is Nothing Then
                val = val.Replace(delimiter, " ").Replace("=", " ")
            Else
                val = ""
            End If
            s = s & delimiter & fi.Name & "=" & val
        Next
        ps = obj.GetType().GetProperties()
        For Each prop As PropertyInfo In ps
            val = ""
            val = CallByName(obj, prop.Name, CallType.Get)
            If Not val Is Nothing Then val = val.Replace(delimiter, " ").Replace("=", " ")
            s = s & delimiter & prop.Name & "=" & val
        Next

        Return s
    End Function

    ''' <summary>
    ''' Recursively copies Src into Dest, creating Dest when it is missing and overwriting files
    ''' already there. It returns False only when Src does not exist, and the results of nested
    ''' calls are not checked.
    ''' </summary>
    Public Shared Function CopyDirectory(ByVal Src As String, ByVal Dest As String) As Boolean
        If Not System.IO.Directory.Exists(Src) Then
            Return False
        End If

        ' Ensures Dest ends with a separator so file and folder names can be appended directly.
        If Dest.Substring(Dest.Length - 1, 1) <> System.IO.Path.DirectorySeparatorChar Then
            Dest += System.IO.Path.DirectorySeparatorChar
        End If
        If Not System.IO.Directory.Exists(Dest) Then
            System.IO.Directory.CreateDirectory(Dest)
        End If

        Dim str_array As String() = System.IO.Directory.GetFileSystemEntries(Src)
        For Each str As String In str_array
            If System.IO.Directory.Exists(str) Then
                CopyDirectory(str, Dest & System.IO.Path.GetFileName(str))
            Else
                System.IO.File.Copy(str, Dest & System.IO.Path.GetFileName(str), True)
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Deletes every file and subfolder inside path but keeps path itself; returns False when path
    ''' does not exist.
    ''' </summary>
    Public Shared Function deleteFolderContent(path As String) As Boolean
        If Not Directory.Exists(path) Then
            Return False
        End If
        Dim folders() As String
        folders = Directory.GetFileSystemEntries(path)
        For Each fd As String In folders
            If Directory.Exists(fd) Then
                ' cancella la sottocartella con il suo contenuto
                Directory.Delete(fd, True)
            Else
                File.Delete(fd)
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Returns the 32-bit Program Files folder. A 64-bit process (pointer size 8), or a 32-bit
    ''' process on 64-bit Windows where PROCESSOR_ARCHITEW6432 is set, reads ProgramFiles(x86);
    ''' otherwise ProgramFiles is already that folder.
    ''' </summary>
    Public Shared Function ProgramFilesx86() As String
        If 8 = IntPtr.Size _
                    OrElse (Not String.IsNullOrEmpty(Environment.GetEnvironmentVariable("PROCESSOR_ARCHITEW6432"))) Then
            Return Environment.GetEnvironmentVariable("ProgramFiles(x86)")
        End If

        Return Environment.GetEnvironmentVariable("ProgramFiles")
    End Function

End Class
