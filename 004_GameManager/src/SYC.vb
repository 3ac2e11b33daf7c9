Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Symmetric encryption of short texts such as the stored password. The key text is hashed into
''' the algorithm's key and IV. Decrypting text that was not made with the same key throws.
''' </summary>
Public Class SYC

    Public Enum SymmProvEnum
        DES
    End Enum

    Private Provider As SymmetricAlgorithm = New DESCryptoServiceProvider

    Public Sub SetServiceProvider(ByVal Prov As SymmProvEnum)
        Select Case Prov
            Case SymmProvEnum.DES
                Provider = New DESCryptoServiceProvider
        End Select
    End Sub

    Private Function Transform(ByVal Data As Byte(), ByVal Key As String, ByVal Encrypt As Boolean) As Byte()
        Dim Hash As Byte() = SHA256.Create().ComputeHash(Encoding.UTF8.GetBytes(Key))
        Dim KeyBytes(Provider.KeySize \ 8 - 1) As Byte
        Dim IV(Provider.BlockSize \ 8 - 1) As Byte
        Array.Copy(Hash, 0, KeyBytes, 0, KeyBytes.Length)
        Array.Copy(Hash, KeyBytes.Length, IV, 0, IV.Length)
        Dim Crypt As ICryptoTransform
        If Encrypt Then
            Crypt = Provider.CreateEncryptor(KeyBytes, IV)
        Else
            Crypt = Provider.CreateDecryptor(KeyBytes, IV)
        End If
        Return Crypt.TransformFinalBlock(Data, 0, Data.Length)
    End Function

    Public Function EncryptData(ByVal Source As String, ByVal Key As String) As String
        Return Convert.ToBase64String(Transform(Encoding.UTF8.GetBytes(Source), Key, True))
    End Function

    Public Function DecryptData(ByVal Source As String, ByVal Key As String) As String
        Return Encoding.UTF8.GetString(Transform(Convert.FromBase64String(Source), Key, False))
    End Function

    Public Function Decrypt(ByVal Source As String, ByVal Key As String) As String
        Return DecryptData(Source, Key)
    End Function

End Class
