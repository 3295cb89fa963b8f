Partial Public Class GetLogistics
    ''' <summary>The carrier parameters the server returned; Nothing until a reply is read.</summary>
    Public Property Response As List(Of LogisticsParameter)
End Class
