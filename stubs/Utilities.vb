' Stand-in for the utilities library's string encryption: a one-way SHA-256 hash in upper-case hex.
Imports System.Security.Cryptography
Imports System.Text

Namespace RenleTro.CabineTRACK.Utilities

    Public Module Encryption
        Public Function EncryptString(text As String) As String
            Using sha As SHA256 = SHA256.Create()
                Dim hash = sha.ComputeHash(Encoding.UTF8.GetBytes(text))
                Return String.Concat(hash.Select(Function(b) b.ToString("X2")))
            End Using
        End Function
    End Module

End Namespace
