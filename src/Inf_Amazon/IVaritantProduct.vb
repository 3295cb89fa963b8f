' One variant of a product, with its own value text, stock, price, images and product code; only
' Skucode can be set.
Imports Inf_Collecting

Public Interface IVaritantProduct '变种属性
    ReadOnly Property Values As String
    Property Skucode As String
    ReadOnly Property Images As List(Of IImage)
    ReadOnly Property Quantity As Integer
    ReadOnly Property Price As Double
    ReadOnly Property HasProduceCode As Boolean
    ReadOnly Property ProduceCodeType As CodeType '产品码类型
    ReadOnly Property ProduceCode As String '产品码
End Interface
