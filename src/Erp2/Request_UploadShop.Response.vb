Partial Public Class GetShop
    ''' <summary>The shops the server returned; Nothing until a reply is read.</summary>
    Public Property Response As List(Of ShopData_Response)
End Class
