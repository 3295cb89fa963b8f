Imports Inf_Common
''' <summary>
''' Holds one order as a JSON-capable object (the base class takes OrderInfoData as its type
''' argument) and also fills the IOrderInfo contract, so every property below is reachable both
''' directly and through the interface.
''' </summary>
Public Class OrderInfoData
    Inherits Sy.Data.JsonObject(Of OrderInfoData)
    Implements IOrderInfo
    ''' <summary>
    ''' Each scalar property is bound to the IOrderInfo member of the same name, so renaming or
    ''' retyping one here requires the same change in the interface. Most time fields are Integer,
    ''' but delivery_time, shipping_time and last_time are String.
    ''' </summary>
    Property id As Integer Implements IOrderInfo.id
    Property url As String Implements IOrderInfo.url
    Property order_no As String Implements IOrderInfo.order_no
    Property shipping_type As Integer Implements IOrderInfo.shipping_type
    Property user_name As String Implements IOrderInfo.user_name
    Property pay_time As Integer Implements IOrderInfo.pay_time
    Property buyer_message As String Implements IOrderInfo.buyer_message
    Property buyer_invoice As String Implements IOrderInfo.buyer_invoice
    Property sign_time As Integer Implements IOrderInfo.sign_time
    Property receiver_phone As String Implements IOrderInfo.receiver_phone
    Property receive_nation_id As Integer Implements IOrderInfo.receive_nation_id
    Property receive_nation_short As String Implements IOrderInfo.receive_nation_short
    Property receive_nation As String Implements IOrderInfo.receive_nation
    Property receiver_province As String Implements IOrderInfo.receiver_province
    Property receiver_city As String Implements IOrderInfo.receiver_city
    Property receiver_district As String Implements IOrderInfo.receiver_district
    Property receiver_address As String Implements IOrderInfo.receiver_address
    Property receiver_zip As String Implements IOrderInfo.receiver_zip
    Property receiver_name As String Implements IOrderInfo.receiver_name
    Property receiver_email As String Implements IOrderInfo.receiver_email
    Property shop_id As Integer Implements IOrderInfo.shop_id
    Property seller_memo As String Implements IOrderInfo.seller_memo
    Property consign_time As Integer Implements IOrderInfo.consign_time
    ''' <summary>
    ''' Money amounts are Double, while expend_fee and fee are Integer.
    ''' </summary>
    Property product_money As Double Implements IOrderInfo.product_money
    Property order_total As Double Implements IOrderInfo.order_total
    Property profit As Double Implements IOrderInfo.profit
    Property order_money As Double Implements IOrderInfo.order_money
    Property shipping_money As Double Implements IOrderInfo.shipping_money
    Property pay_money As Double Implements IOrderInfo.pay_money
    Property refund_money As Double Implements IOrderInfo.refund_money
    Property order_status As Integer Implements IOrderInfo.order_status
    Property review_status As Integer Implements IOrderInfo.review_status
    Property create_time As Integer Implements IOrderInfo.create_time
    Property finish_time As Integer Implements IOrderInfo.finish_time
    Property coin As String Implements IOrderInfo.coin
    Property delivery_time As String Implements IOrderInfo.delivery_time
    Property shipping_time As String Implements IOrderInfo.shipping_time
    Property last_time As String Implements IOrderInfo.last_time
    Property delivery As Integer Implements IOrderInfo.delivery
    Property delivery_no As Integer Implements IOrderInfo.delivery_no
    Property product_num As Integer Implements IOrderInfo.product_num
    Property updatetime As Integer Implements IOrderInfo.updatetime
    Property expend_fee As Integer Implements IOrderInfo.expend_fee
    Property fee As Integer Implements IOrderInfo.fee
    Property rate As Double Implements IOrderInfo.rate
    Property fake_product_time As Integer Implements IOrderInfo.fake_product_time
    Property true_product_time As Integer Implements IOrderInfo.true_product_time
    Property deliver_id As String Implements IOrderInfo.deliver_id
    Property submit_status As Integer Implements IOrderInfo.submit_status
    Property latest_ship_time As Integer Implements IOrderInfo.latest_ship_time
    Property earliest_ship_time As Integer Implements IOrderInfo.earliest_ship_time
    Property company_id As Integer Implements IOrderInfo.company_id
    Property user_id As Integer Implements IOrderInfo.user_id
    Property truename As String Implements IOrderInfo.truename
    Property timestamp As Integer Implements IOrderInfo.timestamp
    Property parent_company_id As Integer Implements IOrderInfo.parent_company_id
    Property level As Integer Implements IOrderInfo.level

    ''' <summary>
    ''' May be Nothing; both Count and OrderProducts check for that before touching the list.
    ''' </summary>
    Public Property Products As List(Of OrderProduct)


    Public ReadOnly Property Count As Integer
        Get
            ' A missing list gives -1 and an empty list gives 0, so callers can tell "no product
            ' data" from "no products".
            If Products Is Nothing Then Return -1
            Return Products.Count
        End Get
    End Property

    ''' <summary>
    ''' Gives other modules an interface-typed view of Products. Cast only succeeds if every
    ''' OrderProduct implements IOrderProduct. A new list is built on every read, so adding to or
    ''' removing from the returned list never changes Products.
    ''' </summary>
    Public ReadOnly Property OrderProducts As IList(Of IOrderProduct) Implements IOrderInfo.OrderProducts
        Get
            ' Reading Products once means the null test and the Cast work on the same list.
            Dim list = Products
            If list Is Nothing Then
                ' Returns Nothing here, not an empty list, which matches the -1 case in Count
                ' rather than the 0 case.
                Return Nothing
            Else
                Return list.Cast(Of IOrderProduct).ToList
            End If

        End Get
    End Property
    Public Overrides Function ToString() As String
        ' For example, user_name "ann" with receiver_zip "10115" gives "ann[10115]". A Nothing
        ' value shows as empty, so a missing zip gives "ann[]".
        Return $"{user_name}[{receiver_zip}]"
    End Function
End Class
