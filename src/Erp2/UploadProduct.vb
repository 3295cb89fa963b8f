Imports Inf_Collecting
Imports System.Security.Cryptography
Imports System.Web.UI.WebControls
Imports System.Web

Partial Public Class UploadProduct
    Inherits AbsApi

    Public Overrides ReadOnly Property Action As String
        Get
            Return "product/upload"
        End Get
    End Property

    ''' <summary>
    ''' All six arguments must be ready before construction, because UploadProductData is built here
    ''' at once from Inf, the settings, the CheckTitle request and the three image dictionaries. Inf
    ''' is also kept on the request itself.
    ''' </summary>
    Sub New(Inf As INF_Detail_Property, UpSetting As Frm_UploadParameter.Settings, CheckTitle As Erp2.CheckTitle, AllImages As Dictionary(Of String, String), ImagesInfo As Dictionary(Of String, Integer), ReplaceDic As Dictionary(Of String, Integer))
        Me.Inf = Inf
        ProductData = New UploadProductData(Inf, UpSetting, CheckTitle, AllImages, ImagesInfo, ReplaceDic)
    End Sub

End Class
