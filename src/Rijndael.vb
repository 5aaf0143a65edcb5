Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Keeps one settings field per file, AES (Rijndael) encrypted; key and IV are derived here.
''' </summary>
Public Class Rijndael

    Private Shared ReadOnly Salt As Byte() = Encoding.UTF8.GetBytes("XML_Yandex settings")

    Private Shared Function CreateAes() As RijndaelManaged
        Dim aes As New RijndaelManaged
        Using derive As New Rfc2898DeriveBytes("monitor-sait", Salt, 1000)
            aes.Key = derive.GetBytes(32)
            aes.IV = derive.GetBytes(16)
        End Using
        Return aes
    End Function

    Public Shared Sub Encrypt(ByVal iPath As String, ByVal text As String)
        Using aes = CreateAes(), enc = aes.CreateEncryptor()
            Dim data As Byte() = Encoding.UTF8.GetBytes(text)
            File.WriteAllBytes(iPath, enc.TransformFinalBlock(data, 0, data.Length))
        End Using
    End Sub

    ''' <summary>
    ''' Throws when the file is missing or cannot be decrypted.
    ''' </summary>
    Public Shared Function Decrypt(ByVal iPath As String) As String
        Dim data As Byte() = File.ReadAllBytes(iPath)
        Using aes = CreateAes(), dec = aes.CreateDecryptor()
            Return Encoding.UTF8.GetString(dec.TransformFinalBlock(data, 0, data.Length))
        End Using
    End Function
End Class
