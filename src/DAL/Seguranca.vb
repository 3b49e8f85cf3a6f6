Imports System.Security.Cryptography
Imports System.Text

Namespace DAL

    Public Class Seguranca

        ''' <summary>The Base64 hash of the UTF-8 text with the named algorithm ("SHA" is SHA-1).</summary>
        Public Shared Function Hash(texto As String, algoritmo As String) As String
            Using h As HashAlgorithm = HashAlgorithm.Create(algoritmo)
                Return Convert.ToBase64String(h.ComputeHash(Encoding.UTF8.GetBytes(If(texto, ""))))
            End Using
        End Function

    End Class

End Namespace
