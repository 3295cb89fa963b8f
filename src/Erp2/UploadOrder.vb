Partial Public Class UploadOrder
    Inherits AbsApi
    Public Overrides ReadOnly Property Action As String
        Get
            Return "order/upload"
        End Get
    End Property

    ''' <summary>
    ''' 上传订单
    ''' </summary>
    ''' <param name="shop"></param>
    ''' <param name="orderInfo"></param>
    Sub New(shop As ShopData_Response, orderInfo As String)
        ' Only the shop's id is read, so a Nothing shop throws NullReferenceException here.
        Data = New OrderData(shop.id, orderInfo)
    End Sub
End Class
