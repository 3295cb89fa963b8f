Partial Public Class DownloadServerProduct
    ''' <summary>The product the server returned; Nothing until a reply is read.</summary>
    Public Property Response As ServerProduct
End Class

Partial Public Class GetMwsReport
    ''' <summary>The reports the server returned; Nothing until a reply is read.</summary>
    Public Property Response As List(Of MwsReport)
End Class
