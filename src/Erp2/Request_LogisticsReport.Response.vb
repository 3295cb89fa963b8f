Partial Public Class GetLogisticsReport
    ''' <summary>The logistics reports the server returned; Nothing until a reply is read.</summary>
    Public Property Response As List(Of LogisticsReport)
End Class
