' Stand-in for the in-house framework Sy: dumps of pages that failed to parse.
Imports System.IO

Namespace Sy
    Public NotInheritable Class Debug
        Private Shared ReadOnly Lock As New Object

        ''' <summary>
        ''' Writes text (with the URL it came from on its first line) to Debug\&lt;tag&gt;_&lt;time&gt;.html
        ''' beside the program, for a look at a page a parser did not understand.
        ''' </summary>
        Public Shared Sub PrintHtmltoFile(tag As String, text As String, Optional url As String = "")
            Write(tag, "html", text, url)
        End Sub

        ''' <summary>The same for the reply of a background (XHR) request.</summary>
        Public Shared Sub PrintXHRtoFile(tag As String, text As String, url As String)
            Write(tag, "txt", text, url)
        End Sub

        ''' <summary>A line to the debug output (System.Diagnostics.Debug).</summary>
        Public Shared Sub Print(message As String)
            System.Diagnostics.Debug.Print(message)
        End Sub

        Private Shared Sub Write(tag As String, ext As String, text As String, url As String)
            Try
                Dim dir = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Debug")
                Dim name = String.Concat(If(tag, "").Select(Function(c) If(Path.GetInvalidFileNameChars.Contains(c) OrElse c = "#"c, "_"c, c)))
                SyncLock Lock
                    Directory.CreateDirectory(dir)
                    File.WriteAllText(Path.Combine(dir, $"{name}_{Date.Now:yyyyMMddHHmmssfff}.{ext}"), $"{url}{vbCrLf}{text}")
                End SyncLock
            Catch ex As IOException
            Catch ex As UnauthorizedAccessException
            End Try
        End Sub
    End Class
End Namespace
