' Stand-in for the hashing helper of the licensing library TreeksLicensingLibrary2.
Imports System.Security.Cryptography
Imports System.Text

Namespace TreeksLicensingLibrary2
    Public Class Hashes
        ''' <summary>The hash named by algorithm (for example "sha256") of the text and its salt, as hex.</summary>
        Public Shared Function StringHash(algorithm As String, text As String, salt As String) As String
            Using hasher = HashAlgorithm.Create(algorithm)
                Dim hash = hasher.ComputeHash(Encoding.UTF8.GetBytes(text & salt))
                Return BitConverter.ToString(hash).Replace("-", "")
            End Using
        End Function
    End Class
End Namespace
