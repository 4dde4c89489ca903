Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Both functions derive the same 32-byte AES key from a password, so a string encrypted with one
''' pass decrypts only with that same pass.
''' </summary>
Module Encryption
    Public Function AES_Encrypt(ByVal input As String, ByVal pass As String) As String
        Dim AES As New RijndaelManaged
        Dim Hash_AES As New MD5CryptoServiceProvider
        Dim hash() As Byte
        Dim encrypted As String = ""
        Try
            ' The 16-byte MD5 digest goes to key bytes 0–15, then a second copy starts at 15, so
            ' byte 15 becomes digest byte 0, bytes 16–30 take digest bytes 1–15 and byte 31 stays
            ' zero.
            hash = New Byte(31) {}
            Dim temp As Byte() = Hash_AES.ComputeHash(ASCIIEncoding.ASCII.GetBytes(pass))
            Array.Copy(temp, 0, hash, 0, 16)
            Array.Copy(temp, 0, hash, 15, 16)
            AES.Key = hash
            AES.Mode = CipherMode.ECB
            Dim encryptor As ICryptoTransform = AES.CreateEncryptor
            ' Text is encoded as UTF-16 at two bytes per character, so "abc" gives 6 bytes, padded
            ' to one 16-byte block before Base64.
            Dim Buffer As Byte() = ASCIIEncoding.Unicode.GetBytes(input)
            encrypted = Convert.ToBase64String(encryptor.TransformFinalBlock(Buffer, 0, Buffer.Length))
            Return encrypted
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    Public Function AES_Decrypt(ByVal input As String, ByVal pass As String) As String
        Dim AES As New RijndaelManaged
        Dim Hash_AES As New MD5CryptoServiceProvider
        Dim hash() As Byte
        Dim decrypted As String = ""
        Try
            hash = New Byte(31) {}
            Dim temp As Byte() = Hash_AES.ComputeHash(ASCIIEncoding.ASCII.GetBytes(pass))
            Array.Copy(temp, 0, hash, 0, 16)
            Array.Copy(temp, 0, hash, 15, 16)
            AES.Key = hash
            AES.Mode = CipherMode.ECB
            Dim decryptor As ICryptoTransform = AES.CreateDecryptor
            Dim Buffer As Byte() = Convert.FromBase64String(input)
            decrypted = ASCIIEncoding.Unicode.GetString(decryptor.TransformFinalBlock(Buffer, 0, Buffer.Length))
            Return decrypted
        Catch ex As Exception
            ' On any failure the input comes back unchanged.
            Return input
        End Try
    End Function
End Module
