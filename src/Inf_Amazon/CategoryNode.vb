''' <summary>
''' A node of a category tree: a feed product type under its category group, or a browse node.
''' </summary>
Public Class CategoryNode
    ''' <summary>
    ''' The browse node id (RecommendedBrowseNode).
    ''' </summary>
    Public Property categoryId As Long
    ''' <summary>
    ''' The element name in the feed, for example Shirt under Clothing.
    ''' </summary>
    Public Property Name As String
    Public Property Parent As CategoryNode
End Class
