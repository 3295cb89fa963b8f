' Read-only view of one product: listing text, category, search terms, price and currency, stock
' quantity, images, an optional product code with its type, and a list of variants.
Imports Inf_Collecting

Public Interface IServerProduct
    ReadOnly Property Name As String
    ReadOnly Property AllAttributeText As String
    ReadOnly Property Category As String
    ReadOnly Property Description As String
    ReadOnly Property BulletPoint As List(Of String)
    ReadOnly Property NewSku As String
    ReadOnly Property SearchTerms As List(Of String)
    ReadOnly Property Currency As UnitEnum
    ReadOnly Property Skucode As String '平台编号
    ReadOnly Property Images As List(Of IImage)
    ReadOnly Property Price As Double
    ReadOnly Property HasProduceCode As Boolean
    ReadOnly Property ProduceCodeType As CodeType '产品码类型
    ReadOnly Property ProduceCode As String '产品码
    ReadOnly Property Quantity As Integer 'Inventory库存量
    ''' <summary>
    ''' Each variant carries its own price, stock, images and product code values.
    ''' </summary>
    ReadOnly Property Products As List(Of IVaritantProduct) '变种属性
End Interface
