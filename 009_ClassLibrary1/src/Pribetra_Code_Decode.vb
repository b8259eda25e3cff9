Imports System
Imports System.Text
Imports System.Security.Cryptography


''' <summary>
''' Encrypts a string with Triple DES and returns it as Base64, and reverses that process. Both
''' methods build the key from the MD5 hash of the key text and use the same eight-byte IV, so
''' decoding needs the same key string that was used for encoding.
''' </summary>
Public Class Pribetra_Code_Decode

    Public Function CodeString(ByVal str As String, ByVal key As String) As String

        Dim tripleDesAlgorithm As TripleDESCryptoServiceProvider
        Dim hashMD5 As MD5CryptoServiceProvider

        ' This must match the IV in DeCodeString byte for byte; otherwise the first decrypted
        ' block comes out different.
        Dim iv() As Byte = New Byte() {&HF0S, &H20S, &H2DS, &H1DS, 0S, &H4CS, &HADS, &H3BS}
        Dim bytesBuff() As Byte = Encoding.UTF8.GetBytes(str)

        ' Encripta Array de bytes
        tripleDesAlgorithm = New TripleDESCryptoServiceProvider()
        hashMD5 = New MD5CryptoServiceProvider()
        ' MD5 gives 16 bytes, which is a valid two-key Triple DES key length.
        tripleDesAlgorithm.Key = hashMD5.ComputeHash(Encoding.ASCII.GetBytes(key))
        tripleDesAlgorithm.IV = iv
        ' The input gets padded to whole 8-byte blocks, so a 5-byte UTF-8 string becomes 8 bytes,
        ' which is 12 Base64 characters.
        Dim encrypt() As Byte = tripleDesAlgorithm.CreateEncryptor().TransformFinalBlock(bytesBuff, 0, bytesBuff.Length)
        Return Convert.ToBase64String(encrypt, 0, encrypt.Length)

    End Function
    Public Function DeCodeString(ByVal str As String, ByVal key As String) As String


        Dim tripleDesAlgorithm As TripleDESCryptoServiceProvider
        Dim hashMD5 As MD5CryptoServiceProvider

        Dim iv() As Byte = New Byte() {&HF0S, &H20S, &H2DS, &H1DS, 0S, &H4CS, &HADS, &H3BS}
        ' A string that is not valid Base64 raises a FormatException here.
        Dim bytesBuff() As Byte = Convert.FromBase64String(str)

        ' Decripta Array de bytes
        tripleDesAlgorithm = New TripleDESCryptoServiceProvider()
        hashMD5 = New MD5CryptoServiceProvider()
        tripleDesAlgorithm.Key = hashMD5.ComputeHash(Encoding.ASCII.GetBytes(key))
        tripleDesAlgorithm.IV = iv
        ' A wrong key or altered data usually fails the padding check and raises a
        ' CryptographicException.
        Dim decrypt() As Byte = tripleDesAlgorithm.CreateDecryptor().TransformFinalBlock(bytesBuff, 0, bytesBuff.Length)
        Return Encoding.UTF8.GetString(decrypt)

    End Function

End Class
