Imports System.Security.Cryptography

Namespace Encryption
    ''' <summary>
    ''' Reads files encrypted with AES-256-CBC (PKCS7 padding). The key is the SHA-256 of the
    ''' passphrase and the IV its MD5, so the same file is made by
    ''' openssl enc -aes-256-cbc -K (sha256 of the passphrase) -iv (md5 of the passphrase).
    ''' </summary>
    Public Class clsEncryption
        Public Function DecryptFile(ByVal path As String, ByVal key As String) As String
            Dim pass As Byte() = System.Text.Encoding.UTF8.GetBytes(key)
            Using aes As Aes = Aes.Create()
                aes.Key = SHA256.Create().ComputeHash(pass)
                aes.IV = MD5.Create().ComputeHash(pass)
                Dim data As Byte() = IO.File.ReadAllBytes(path)
                Dim plain As Byte() = aes.CreateDecryptor().TransformFinalBlock(data, 0, data.Length)
                Return System.Text.Encoding.UTF8.GetString(plain)
            End Using
        End Function
    End Class
End Namespace
