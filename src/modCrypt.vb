Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Encryption of the login values kept in the registry.
''' </summary>
Public Module modCrypt

    ''' <summary>
    ''' TripleDES with key and IV taken from the SHA-256 hash of the key text; ciphertext as Base64.
    ''' </summary>
    Public Class Simple3Des
        Private ReadOnly des As New TripleDESCryptoServiceProvider

        Public Sub New(ByVal key As String)
            Dim hash As Byte() = SHA256.Create().ComputeHash(Encoding.Unicode.GetBytes(key))
            des.Key = hash.Take(24).ToArray()
            des.IV = hash.Skip(24).ToArray()
        End Sub

        Public Function EncryptData(ByVal text As String) As String
            Dim data As Byte() = Encoding.Unicode.GetBytes(text)
            Return Convert.ToBase64String(des.CreateEncryptor().TransformFinalBlock(data, 0, data.Length))
        End Function

        Public Function DecryptData(ByVal text As String) As String
            Dim data As Byte() = Convert.FromBase64String(text)
            Return Encoding.Unicode.GetString(des.CreateDecryptor().TransformFinalBlock(data, 0, data.Length))
        End Function
    End Class

End Module
