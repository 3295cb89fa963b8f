''' <summary>
''' The 1688 page parser (Imp_Ali88.Api).
''' </summary>
Public Interface IApi
    ''' <summary>The products of a list page; domHtml, when given, is read instead of ListPage.</summary>
    Function GetProductsFromListPage(ListPage As String, domHtml As String) As List(Of INF_Product)
End Interface
