''' <summary>
''' The AliExpress page parser (Imp_AliExpress.Api).
''' </summary>
Public Interface IApi
    ''' <summary>The product of a detail page; Nothing when the page holds no product data.</summary>
    Function DetailSlover(html As String) As INF_Product
    ''' <summary>The products of a list page; Nothing when the page holds no page data.</summary>
    Function GetProductsFromListPage(HTML As String, DomHtml As String) As List(Of INF_DetailSimple)
End Interface
