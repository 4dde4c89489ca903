Imports System.Text
Imports System.Security.Cryptography

Module Encryption

    ''' <summary>
    ''' Encodes input as UTF-16 bytes, encrypts them with a key derived from pass and returns
    ''' Base64. Padding makes even empty input produce output, so an empty result means an exception
    ''' occurred.
    ''' </summary>
    Function AES_Encrypt(ByVal input As String, ByVal pass As String) As String
        Dim AES As New RijndaelManaged
        Dim AESKey() As Byte
        Dim MD5 As New MD5CryptoServiceProvider
        Dim hash() As Byte
        Dim encrypted As String = ""

        Try
            'Initialisierung
            ReDim AESKey(31)
            hash = MD5.ComputeHash(ASCIIEncoding.ASCII.GetBytes(pass)) 'MD5-Hash erstellen
            Array.Copy(hash, 0, AESKey, 0, 16)
            ' The second copy starts at index 15, not 16. So byte 15 is overwritten with hash(0),
            ' bytes 15 to 30 hold the whole hash, and byte 31 keeps the zero from ReDim.
            ' AES_Decrypt must build the key the same way or it cannot decrypt.
            Array.Copy(hash, 0, AESKey, 15, 16)

            AES.Key = AESKey
            ' ECB uses no IV, so the derived key alone is enough to reverse the transform in
            ' AES_Decrypt.
            AES.Mode = CipherMode.ECB 'ECB oder CBC angeben
            Dim encryptor As ICryptoTransform = AES.CreateEncryptor 'Verschlüsseler Objekt erstellen
            Dim Buffer As Byte() = System.Text.UnicodeEncoding.Unicode.GetBytes(input) 'Klartext in Bytes kodieren

            encrypted = Convert.ToBase64String(encryptor.TransformFinalBlock(Buffer, 0, Buffer.Length))
            Return encrypted
        Catch
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Reverses AES_Encrypt: Base64-decode, decrypt with the identically derived key, decode
    ''' UTF-16.
    ''' </summary>
    Function AES_Decrypt(ByVal input As String, ByVal pass As String) As String
        Dim AES As New RijndaelManaged
        Dim AESKey() As Byte
        Dim MD5 As New MD5CryptoServiceProvider
        Dim hash() As Byte
        Dim decrypted As String = ""

        Try
            'Initialisierung
            ReDim AESKey(31)
            hash = MD5.ComputeHash(ASCIIEncoding.ASCII.GetBytes(pass)) 'MD5-Hash erstellen
            Array.Copy(hash, 0, AESKey, 0, 16)
            Array.Copy(hash, 0, AESKey, 15, 16)

            AES.Key = AESKey
            AES.Mode = CipherMode.ECB 'ECB oder CBC angeben
            Dim decryptor As ICryptoTransform = AES.CreateDecryptor 'Entschlüsseler Objekt erstellen
            Dim Buffer As Byte() = Convert.FromBase64String(input) 'Kodierter String in Bytes umwandeln
            decrypted = System.Text.UnicodeEncoding.Unicode.GetString(decryptor.TransformFinalBlock(Buffer, 0, Buffer.Length))
            Return decrypted
        Catch
            ' On any failure, such as invalid Base64, a wrong pass or a padding error, the input
            ' comes back unchanged.
            Return input
        End Try
    End Function

End Module
