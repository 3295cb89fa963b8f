''' <summary>An image URL, marked when it is the first (main) image of its group.</summary>
Public Class ImageInfo
    Public Property Url As String
    Public Property IsMain As Boolean
    Public Sub New(Url As String, IsMain As Boolean)
        Me.Url = Url
        Me.IsMain = IsMain
    End Sub
    Public Overrides Function ToString() As String
        Return Url
    End Function
End Class
