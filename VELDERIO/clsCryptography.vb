Imports System.Security.Cryptography
Imports System.IO
Imports System.Text

''' <summary>
''' Encrypt and Decrypt build the same Rijndael transform from the two shared strings below, so text
''' that goes through Encrypt to Base64 comes back from Decrypt only while both strings stay
''' unchanged.
''' </summary>
Friend Class clsCryptography

#Region "Private Variables"
    Private Shared strKey As String = "KEY_PLACEHOLDER_"
    Private Shared strIV As String = "IV_PLACEHOLDER__"
#End Region


    Public Shared Function Encrypt(ByVal Data As String) As String

        Dim SymKey As New RijndaelManaged
        Dim Key() As Byte = System.Text.Encoding.ASCII.GetBytes(strKey)
        Dim IV() As Byte = System.Text.Encoding.ASCII.GetBytes(strIV)

        Dim Transformer As ICryptoTransform = SymKey.CreateEncryptor(Key, IV)
        Dim MemStream As New MemoryStream
        Dim CryptoStream As New CryptoStream(MemStream, Transformer, CryptoStreamMode.Write)

        ' Encoding.ASCII turns any character outside ASCII into "?", so such characters do not
        ' come back from Decrypt.
        Dim EncData() As Byte = System.Text.Encoding.ASCII.GetBytes(Data)
        CryptoStream.Write(EncData, 0, EncData.Length)
        ' FlushFinalBlock writes the padded last block. For example, a 5-byte input fills one
        ' 16-byte block, which is 24 Base64 characters.
        CryptoStream.FlushFinalBlock()

        Dim EncryptedData() As Byte = MemStream.ToArray()
        Encrypt = Convert.ToBase64String(EncryptedData)

    End Function

    Public Shared Function Decrypt(ByVal Data As String) As String

        Dim SymKey As New RijndaelManaged
        Dim Key() As Byte = System.Text.Encoding.ASCII.GetBytes(strKey)
        Dim IV() As Byte = System.Text.Encoding.ASCII.GetBytes(strIV)
        Dim EncData() As Byte = Convert.FromBase64String(Data)

        Dim Transformer As ICryptoTransform = SymKey.CreateDecryptor(Key, IV)
        Dim MemStream As New MemoryStream(EncData)
        Dim CryptoStream As New CryptoStream(MemStream, Transformer, CryptoStreamMode.Read)

        ' A VB array bound gives EncData.Length + 1 bytes, and the plaintext is never longer than
        ' the ciphertext.
        Dim DecData(EncData.Length) As Byte
        Dim DecLength As Integer = CryptoStream.Read(DecData, 0, DecData.Length)

        ' DecLength limits the string, so the unused bytes at the end of the buffer are left out.
        Decrypt = System.Text.Encoding.ASCII.GetString(DecData, 0, DecLength)

    End Function

End Class
