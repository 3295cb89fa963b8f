''' <summary>
''' Base of the product the parser fills in.
''' </summary>
Public MustInherit Class Abs_Product
    Implements INF_Product

    ''' <summary>
    ''' Each property gives a read-only INF_Product member a public setter, so the parser can fill
    ''' in what callers of the interface only read.
    ''' </summary>
    Public Property ShopName As String Implements INF_Product.ShopName
    Public Property Title As String Implements INF_Product.Title
    Public Property PID As String Implements INF_Product.PID
    Public Property PriceValue As String Implements INF_Product.PriceValue
    Public Property Unit As Inf_Collecting.UnitEnum Implements INF_Product.Unit
    Public Property Sketch As String Implements INF_Product.Sketch
    ''' <summary>
    ''' AttributeHelper takes this list and returns the Values of the first attribute whose
    ''' lower-cased name contains a colour or size word; "Color" matches "color".
    ''' </summary>
    Public Property Attributes As List(Of Inf_Collecting.Attribute) Implements INF_Product.Attributes
    Public Property PageImages As List(Of String) Implements INF_Product.PageImages
    Public Property Products As List(Of Inf_Collecting.VariantAttr) Implements INF_Product.Products
    Public Property Description As Dictionary(Of String, String) Implements INF_Product.Description
    Public Property DescriptionText As String Implements INF_Product.DescriptionText
End Class
