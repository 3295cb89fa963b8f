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
    ''' <param name="sp"></param>
    ''' <param name="msg"></param>
    Sub New(sp As ShopData_Response, msg As String)
        ' Only the shop's id is read from sp, so a Nothing sp throws NullReferenceException here.
        Data = New OrderData(sp.id, msg)
    End Sub
End Class
