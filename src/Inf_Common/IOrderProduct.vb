''' <summary>
''' 订单产品: one product line of an order, field names as the back-office server sends them.
''' </summary>
Public Interface IOrderProduct
    Property id As Integer  '订单产品表ID
    Property order_id As Integer  '订单ID
    Property proname As String  '产品名
    Property asin As String  '产品sku 暂时不用
    Property price As Double  '产品售出单价
    Property num As Integer  '数量
    Property product_money As Double  '订单产品总售出价
    Property coin As String  '币种
    Property purchase_status As Integer  '采购状态 1:未下单 2:下单 3:部分发货 4:已发货
    Property url As String  '产品地址
    Property order_no As String  '平台订单号(amazon)
    Property from_url As String  '采购地址
    Property company_id As Integer  '公司ID
    Property parent_company_id As Integer  '父id
    Property level As Integer  '层级
    Property platfrom As String  '采购平台(实际上是分类)
    Property purchase_unit As String  '采购单位(品牌)
    Property purchase_price As Double  '采购价
    Property purchase_total As Integer  '采购总数
    Property purchase_url As String  '采购地址
    Property purchase_order_no As String  '采购平台订单号
    Property purchase_tracking_number As String  '采购物流号
    Property remark As String  '备注
    Property purchase_affirm As Integer  '采购状态
    Property purchase_user_id As Integer  '采购用户id
    Property find_truename As String  '寻源人员真名
    Property bill_log_id As Integer  '核对订单号组id
    Property pick_id As Integer  '拣货单号
    Property is_affirm As Integer  '是否已核对 0未核对 1已核对 订单组状态
    Property affirm_uid As Integer  '订单组核对人uid
    Property affirm_truename As String  '订单组核对人真名
    Property timestamp As Integer  '时间戳
    Property deliver_num As Integer  '出库数
    Property send_num As Integer  '分配数
    Property shop_id As Integer  '店铺id
End Interface
