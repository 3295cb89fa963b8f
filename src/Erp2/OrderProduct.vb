Imports Logistics
Imports Sy.Data
Imports Inf_Common

''' <summary>
''' 订单产品
''' </summary>
Public Class OrderProduct : Inherits JsonObject(Of OrderProduct) : Implements IOrderProduct

	''' <summary>
	''' Every property is bound to the IOrderProduct member of the same name by its Implements
	''' clause, so renaming or retyping one here must be matched in that interface; spellings such
	''' as platfrom stay as they are for this reason.
	''' </summary>
	Public Property id As Integer Implements IOrderProduct.id '订单产品表ID
	Public Property order_id As Integer Implements IOrderProduct.order_id  '订单ID
	Public Property proname As String Implements IOrderProduct.proname  '产品名
	Public Property asin As String Implements IOrderProduct.asin  '产品sku 暂时不用
	''' <summary>
	''' Money is held as Double, so values carry binary floating-point rounding; for example 0.1 +
	''' 0.2 does not come out exactly 0.3.
	''' </summary>
	Public Property price As Double Implements IOrderProduct.price  '产品售出单价
	Public Property num As Integer Implements IOrderProduct.num  '数量
	''' <summary>
	''' This is a stored value that nothing in this class derives from price and num; setting price
	''' 2.5 and num 4 leaves product_money unchanged until it is assigned, for example to 10.
	''' </summary>
	Public Property product_money As Double Implements IOrderProduct.product_money  '订单产品总售出价
	Public Property coin As String Implements IOrderProduct.coin  '币种
	''' <summary>
	''' It is held as a plain Integer, and the listed codes are not checked here, so any number is
	''' accepted.
	''' </summary>
	Public Property purchase_status As Integer Implements IOrderProduct.purchase_status  '采购状态 1:未下单 2:下单 3:部分发货 4:已发货
	Public Property url As String Implements IOrderProduct.url  '产品地址
	Public Property order_no As String Implements IOrderProduct.order_no  '平台订单号(amazon)
	Public Property from_url As String Implements IOrderProduct.from_url  '采购地址
	Public Property company_id As Integer Implements IOrderProduct.company_id  '公司ID
	Public Property parent_company_id As Integer Implements IOrderProduct.parent_company_id  '父id
	Public Property level As Integer Implements IOrderProduct.level  '层级
	Public Property platfrom As String Implements IOrderProduct.platfrom  '采购平台(实际上是分类)
	Public Property purchase_unit As String Implements IOrderProduct.purchase_unit  '采购单位(品牌)
	Public Property purchase_price As Double Implements IOrderProduct.purchase_price  '采购价
	Public Property purchase_total As Integer Implements IOrderProduct.purchase_total  '采购总数
	Public Property purchase_url As String Implements IOrderProduct.purchase_url  '采购地址
	Public Property purchase_order_no As String Implements IOrderProduct.purchase_order_no  '采购平台订单号
	Public Property purchase_tracking_number As String Implements IOrderProduct.purchase_tracking_number  '采购物流号
	Public Property remark As String Implements IOrderProduct.remark  '备注
	Public Property purchase_affirm As Integer Implements IOrderProduct.purchase_affirm  '采购状态
	Public Property purchase_user_id As Integer Implements IOrderProduct.purchase_user_id  '采购用户id
	Public Property find_truename As String Implements IOrderProduct.find_truename  '寻源人员真名
	Public Property bill_log_id As Integer Implements IOrderProduct.bill_log_id  '核对订单号组id
	Public Property pick_id As Integer Implements IOrderProduct.pick_id  '拣货单号
	Public Property is_affirm As Integer Implements IOrderProduct.is_affirm  '是否已核对 0未核对 1已核对 订单组状态
	Public Property affirm_uid As Integer Implements IOrderProduct.affirm_uid  '订单组核对人uid
	Public Property affirm_truename As String Implements IOrderProduct.affirm_truename  '订单组核对人真名
	Public Property timestamp As Integer Implements IOrderProduct.timestamp  '时间戳
	Public Property deliver_num As Integer Implements IOrderProduct.deliver_num  '出库数
	Public Property send_num As Integer Implements IOrderProduct.send_num  '分配数
	Public Property shop_id As Integer Implements IOrderProduct.shop_id  '店铺id


	Public Overrides Function ToString() As String
		' The quantity is shown in brackets before the name, so num 3 and proname "USB cable" give
		' "[3]USB cable"; a Nothing proname is formatted as empty, giving "[3]".
		Return String.Format("[{0}]{1}", num, proname)
	End Function

End Class
