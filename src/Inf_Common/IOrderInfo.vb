''' <summary>
''' One shop order as the back-office server gives it (field names as in its JSON): the buyer,
''' the receiver's address, money and times. Carriers read the receiver and the total from it.
''' </summary>
Public Interface IOrderInfo
    Property id As Integer
    Property url As String
    Property order_no As String
    Property shipping_type As Integer
    Property user_name As String
    Property pay_time As Integer
    Property buyer_message As String
    Property buyer_invoice As String
    Property sign_time As Integer
    Property receiver_phone As String
    Property receive_nation_id As Integer
    Property receive_nation_short As String
    Property receive_nation As String
    Property receiver_province As String
    Property receiver_city As String
    Property receiver_district As String
    Property receiver_address As String
    Property receiver_zip As String
    Property receiver_name As String
    Property receiver_email As String
    Property shop_id As Integer
    Property seller_memo As String
    Property consign_time As Integer
    Property product_money As Double
    Property order_total As Double
    Property profit As Double
    Property order_money As Double
    Property shipping_money As Double
    Property pay_money As Double
    Property refund_money As Double
    Property order_status As Integer
    Property review_status As Integer
    Property create_time As Integer
    Property finish_time As Integer
    Property coin As String
    Property delivery_time As String
    Property shipping_time As String
    Property last_time As String
    Property delivery As Integer
    Property delivery_no As Integer
    Property product_num As Integer
    Property updatetime As Integer
    Property expend_fee As Integer
    Property fee As Integer
    Property rate As Double
    Property fake_product_time As Integer
    Property true_product_time As Integer
    Property deliver_id As String
    Property submit_status As Integer
    Property latest_ship_time As Integer
    Property earliest_ship_time As Integer
    Property company_id As Integer
    Property user_id As Integer
    Property truename As String
    Property timestamp As Integer
    Property parent_company_id As Integer
    Property level As Integer
    ''' <summary>
    ''' The order's products; Nothing when the server sent none.
    ''' </summary>
    ReadOnly Property OrderProducts As IList(Of IOrderProduct)
End Interface
