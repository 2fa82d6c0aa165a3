Imports System.Security.Cryptography
Imports System.IO
Imports System.Text

Public Class TripleDES
    Private key() As Byte = Encoding.ASCII.GetBytes("REPLACE_WITH_24BYTE_KEY!")
    Private iv() As Byte = New Byte() {47, 148, 12, 89, 87, 36, 111, 250}
    'Encrypt one block of plaintext to one block of ciphertext.     
    Public Function Encrypt(ByVal plainText As String) As String
        ' check arguments     
        If plainText Is Nothing OrElse plainText.Length = 0 Then
            Return ""
        End If

        ' convert data to byte array     
        Dim toEncrypt() As Byte
        Dim utf8 As New UTF8Encoding
        toEncrypt = utf8.GetBytes(plainText)
        ' declare the encryption objects & settings     
        Dim des As New TripleDESCryptoServiceProvider
        Dim ic As ICryptoTransform = des.CreateEncryptor(key, iv)
        ' open the crypto stream     
        Dim ms As New MemoryStream
        Dim cs As New CryptoStream(ms, ic, CryptoStreamMode.Write)

        ' write out encrypted content into memstream     
        cs.Write(toEncrypt, 0, toEncrypt.Length)
        cs.FlushFinalBlock()
        ms.Position = 0

        ' read out encrypted content into a data array     
        Dim encrypted(ms.Length - 1) As Byte
        ms.Read(encrypted, 0, ms.Length)

        ' close the crypto stream     
        cs.Close()

        ' return the encrypted data as  base64-endoded string     
        Return Convert.ToBase64String(encrypted)
    End Function
    ' Decrypt one block of ciphertext to one block of plaintext.     
    Public Function Decrypt(ByVal input As String) As String
        ' check arguments     
        If input Is Nothing OrElse input.Length = 0 Then
            Return ""
        End If
        ' convert base64-encoded string data into a byte array     
        Dim tranferMessage As Byte() = Convert.FromBase64String(input)
        ' declare the encryption objects & settings     
        Dim u8 As New UTF8Encoding
        Dim des As New TripleDESCryptoServiceProvider
        Dim ic As ICryptoTransform = des.CreateDecryptor(key, iv)

        ' write out encrypted content into memstream     
        Dim ms As New MemoryStream
        Dim cs As New CryptoStream(ms, ic, CryptoStreamMode.Write)

        cs.Write(tranferMessage, 0, tranferMessage.Length)
        Try
            cs.FlushFinalBlock()
        Catch ex As Exception
        End Try
        ms.Position = 0

        ' read out encrypted content into a data array     
        Dim encrypted(ms.Length - 1) As Byte
        ms.Read(encrypted, 0, ms.Length)
        ' close the crypto stream     
        cs.Close()
        Dim utf8 As New UTF8Encoding
        ' return the plaintext string     
        Return utf8.GetString(encrypted)
    End Function
End Class
