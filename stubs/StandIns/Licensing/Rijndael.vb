' Stand-in for the string encryption of the licensing library TreeksLicensingLibrary2: AES with a
' key derived from the password, and a MAC so that another password or altered text throws.
Imports System.Security.Cryptography
Imports System.Text

Namespace TreeksLicensingLibrary2
    Public Class Rijndael
        Private Shared ReadOnly KeySalt As Byte() = Encoding.UTF8.GetBytes("Rijndael stand-in")
        Private Const IvLength As Integer = 16
        Private Const MacLength As Integer = 32

        Public Function EncryptString(text As String, password As String) As String
            Using aes = System.Security.Cryptography.Aes.Create(), keys As New Rfc2898DeriveBytes(password, KeySalt, 1000)
                aes.Key = keys.GetBytes(32)
                Dim plain = Encoding.UTF8.GetBytes(text)
                Dim body = aes.IV.Concat(aes.CreateEncryptor().TransformFinalBlock(plain, 0, plain.Length)).ToArray()
                Using mac As New HMACSHA256(keys.GetBytes(32))
                    Return Convert.ToBase64String(body.Concat(mac.ComputeHash(body)).ToArray())
                End Using
            End Using
        End Function

        Public Function DecryptString(cipher As String, password As String) As String
            Dim data = Convert.FromBase64String(cipher)
            If data.Length < IvLength + MacLength Then Throw New CryptographicException("The text is not an encrypted string.")
            Dim body = data.Take(data.Length - MacLength).ToArray()
            Using aes = System.Security.Cryptography.Aes.Create(), keys As New Rfc2898DeriveBytes(password, KeySalt, 1000)
                aes.Key = keys.GetBytes(32)
                Using mac As New HMACSHA256(keys.GetBytes(32))
                    If Not mac.ComputeHash(body).SequenceEqual(data.Skip(body.Length)) Then Throw New CryptographicException("Wrong password or altered text.")
                End Using
                aes.IV = body.Take(IvLength).ToArray()
                Dim plain = aes.CreateDecryptor().TransformFinalBlock(body, IvLength, body.Length - IvLength)
                Return Encoding.UTF8.GetString(plain)
            End Using
        End Function
    End Class
End Namespace
