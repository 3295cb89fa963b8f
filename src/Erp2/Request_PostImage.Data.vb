Imports Inf_Collecting

Partial Public Class PostImage
    ''' <summary>The collected product the image belongs to.</summary>
    Public ReadOnly Property Inf As INF_Detail_Property

    ''' <summary>The image as it is posted: the request's Data.</summary>
    Public Property ImageData As ImageData
        Get
            Return TryCast(Data, ImageData)
        End Get
        Set(value As ImageData)
            Data = value
        End Set
    End Property
End Class
