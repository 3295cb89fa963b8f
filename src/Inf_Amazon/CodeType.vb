''' <summary>
''' 产品码类型: the kind of product code a product carries; 0 is none.
''' </summary>
Public Enum CodeType
    NullType = 0
    UPC
    EAN13or14
End Enum
