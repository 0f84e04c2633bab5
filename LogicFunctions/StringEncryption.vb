Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Reversible encryption of the settings the program keeps (service URL, site, client, licence):
''' AES with a key derived from the caller's key, or without one from the project's own pass phrase,
''' and a fresh IV in front of each value. Nothing and "" decrypt to "".
''' </summary>
Public Class StringEncryption

    Private ReadOnly _key As Byte()

    Public Sub New(Optional ByVal key As String = Nothing)
        _key = New SHA256Managed().ComputeHash(Encoding.UTF8.GetBytes(If(String.IsNullOrEmpty(key), "LanvoZo|LogicFunctions|Settings", key)))
    End Sub

    Public Function Encrypt(ByVal plainText As String) As String
        Using aes As Aes = Aes.Create()
            aes.Key = _key
            aes.GenerateIV()
            Using ms As New MemoryStream()
                ms.Write(aes.IV, 0, aes.IV.Length)
                Using cs As New CryptoStream(ms, aes.CreateEncryptor(), CryptoStreamMode.Write)
                    Dim data As Byte() = Encoding.UTF8.GetBytes(If(plainText, ""))
                    cs.Write(data, 0, data.Length)
                End Using
                Return Convert.ToBase64String(ms.ToArray())
            End Using
        End Using
    End Function

    Public Function Decrypt(ByVal cipherText As String) As String
        If String.IsNullOrEmpty(cipherText) Then Return ""
        Dim data As Byte() = Convert.FromBase64String(cipherText)
        Using aes As Aes = Aes.Create()
            aes.Key = _key
            Dim iv(15) As Byte
            Array.Copy(data, iv, 16)
            aes.IV = iv
            Using ms As New MemoryStream()
                Using cs As New CryptoStream(ms, aes.CreateDecryptor(), CryptoStreamMode.Write)
                    cs.Write(data, 16, data.Length - 16)
                End Using
                Return Encoding.UTF8.GetString(ms.ToArray())
            End Using
        End Using
    End Function

End Class
