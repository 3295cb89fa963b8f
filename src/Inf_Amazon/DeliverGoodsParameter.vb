Imports Mod_GlobalVariables

''' <summary>
''' 发货参数: one order item's shipment, as the OrderFulfillment feed sends it.
''' </summary>
Public Class DeliverGoodsParameter
    Public Property Shop As INF_ShopInfo
    Public Property AmazonOrderID As String
    Public Property FulfillmentDate As String
    Public Property CarrierName As String
    Public Property ShippingMethod As String
    Public Property ShipperTrackingNumber As String
    Public Property AmazonOrderItemCode As String
    Public Property Quantity As String
    Public Property Log As LogSub
End Class
