using System.Collections.Generic;

namespace Imp_Amazon
{
    /// <summary>
    /// 订单信息: one order and its items, as it is sent to the server in JSON.
    /// </summary>
    public class GetOrderMessage
    {
        public ListOrdersResponse.Cls_ListOrdersResult.Cls_Orders.OrderItem OrderBasic { get; set; }
        public List<Cls_ListOrderItemsResponse.Cls_ListOrderItemsResult.Cls_OrderItems.OrderItemItem> OrderMessage { get; set; }
    }
}
