''' <summary>
''' A product read from an AliExpress detail page's data.
''' </summary>
Public Interface INF_Product
    ReadOnly Property ShopName As String
    ReadOnly Property Title As String
    ReadOnly Property PID As String
    ReadOnly Property PriceValue As String
    ReadOnly Property Unit As Inf_Collecting.UnitEnum
    ReadOnly Property Sketch As String
    ReadOnly Property Attributes As List(Of Inf_Collecting.Attribute)
    ReadOnly Property PageImages As List(Of String)
    ''' <summary>The variants.</summary>
    ReadOnly Property Products As List(Of Inf_Collecting.VariantAttr)
    ''' <summary>The specification table, name to value.</summary>
    ReadOnly Property Description As Dictionary(Of String, String)
    ReadOnly Property DescriptionText As String
End Interface
