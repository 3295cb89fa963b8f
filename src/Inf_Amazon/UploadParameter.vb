Imports Mod_GlobalVariables

''' <summary>
''' 上传参数: a product to list on a shop, with the feed product type and the browse node chosen
''' for it, its brand and manufacturer, and where the log lines and the report go.
''' </summary>
Public Class UploadParameter
    Public Property Product As IServerProduct
    Public Property Shop As INF_ShopInfo
    ''' <summary>
    ''' The feed product type; its Parent is the category group (the element under ProductData).
    ''' </summary>
    Public Property ProductType As CategoryNode
    ''' <summary>
    ''' The browse node, sent as RecommendedBrowseNode.
    ''' </summary>
    Public Property Category As CategoryNode
    Public Property Brand As String
    Public Property Manufacturer As String
    Public Property Log As LogSub
    ''' <summary>
    ''' Receives the upload report as JSON after each stage.
    ''' </summary>
    Public Property Report As Action(Of String)
End Class
