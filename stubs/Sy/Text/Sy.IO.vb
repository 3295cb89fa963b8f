' Stand-in for the in-house framework Sy: file name helpers.
Namespace Sy.IO
    Public NotInheritable Class FileHelper
        ''' <summary>
        ''' The name with every character a Windows file name may not hold (\ / : * ? " &lt; &gt; | and
        ''' control characters) replaced by "_", so that it can name a file or folder.
        ''' </summary>
        Public Shared Function FileNameReplace(name As String) As String
            If name Is Nothing Then Return Nothing
            Dim invalid = System.IO.Path.GetInvalidFileNameChars.Concat("\/:*?""<>|")
            Return String.Concat(name.Select(Function(c) If(Char.IsControl(c) OrElse invalid.Contains(c), "_"c, c)))
        End Function
    End Class
End Namespace
