' Stand-in for the in-house framework Sy: hashing.
Namespace Sy.Security
    Public NotInheritable Class MD5
        ''' <summary>The lower-case hex MD5 of the UTF-8 text.</summary>
        Public Shared Function Encrypt(text As String) As String
            Using md5 = System.Security.Cryptography.MD5.Create
                Dim hash = md5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(text))
                Return String.Concat(hash.Select(Function(b) b.ToString("x2")))
            End Using
        End Function
    End Class
End Namespace
