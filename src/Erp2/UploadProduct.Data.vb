Imports Inf_Collecting

Partial Public Class UploadProduct
    ''' <summary>The collected product this request uploads.</summary>
    Public ReadOnly Property Inf As INF_Detail_Property

    ''' <summary>The product as it is posted: the request's Data.</summary>
    Public Property ProductData As UploadProductData
        Get
            Return TryCast(Data, UploadProductData)
        End Get
        Set(value As UploadProductData)
            Data = value
        End Set
    End Property
End Class
