Partial Public Class GetShop
    Inherits AbsApi
    ''' <summary>
    ''' The store type is wrapped in ShopData_Request, and StoreType currently defines only one
    ''' member, with value 1.
    ''' </summary>
    Public Sub New(StoreType As StoreType)
        Data = New ShopData_Request(StoreType)
    End Sub
    Public Overrides ReadOnly Property Action As String
        Get
            Return "order/getStoreList"
        End Get
    End Property

End Class

Public Enum StoreType
    Wms = 1
End Enum
