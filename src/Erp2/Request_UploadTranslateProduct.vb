''' <summary>
''' Request selvevik Server
''' </summary>
Partial Public Class UploadTranslateProduct
    Inherits AbsApi

    Public Overrides ReadOnly Property Action As String
        Get
            Return "product/translationProduct"
        End Get
    End Property

    ''' <summary>
    ''' Me.Data is needed because the parameter shares the property's name; the prebuilt
    ''' TranslateProductData is stored as is.
    ''' </summary>
    Sub New(Data As Erp2.TranslateProductData)
        Me.Data = Data
    End Sub

End Class

''' <summary>
''' 用于下载翻译产品。
''' </summary>
Partial Public Class DownloadTranslateProduct
    Inherits AbsApi
    Public Overrides ReadOnly Property Action As String
        Get
            Return "product/translation"
        End Get
    End Property
    ''' <summary>
    ''' The download request is built from the id alone, wrapped in TranslateProductData_Request.
    ''' </summary>
    Sub New(id As String)
        Data = New TranslateProductData_Request(id)
    End Sub
End Class
