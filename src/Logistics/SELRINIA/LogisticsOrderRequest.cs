/*
 * Books shipments with one carrier's web service and reads order status back from it. Send copies
 * sender and receiver fields into an add-order request, builds the goods details from an
 * ExtParameter and returns the carrier's order code. GetTrackData sends both order numbers in a
 * get-orders request and hands back the reply's message. ExtParameter holds the goods values that
 * the order data itself does not carry, and Send expects one as the ext of its parameter.
 */
using Inf_Common;
using Mod_GlobalVariables;
using Logistics.SELRINIALogisticsReference;
using System.Collections.Generic;
using System.Windows.Forms;

namespace Logistics.SELRINIA
{
    /// <summary>
    /// The class has no fields, so the shared singleton instance keeps no state between calls.
    /// </summary>
    public class LogisticsOrderRequest : SingletonObject<LogisticsOrderRequest>, ILogistics
    {
        public string Send(SendParameter sendParameter)
        {
            ISenderInfo iSenderInfo = sendParameter.iSenderInfo;
            IOrderInfo iOrderInfo = sendParameter.iOrderInfo;
            IOrderProduct[] orderProducts = sendParameter.orderProducts;
            LogSub Log = sendParameter.Log;

            // ext must be an ExtParameter. Any other type makes the cast yield null, and reading
            // goodsDescription below then throws.
            ExtParameter ext = sendParameter.ext as ExtParameter;
            addOrderRequestInfoArray addOrderRequestInfoArray = new addOrderRequestInfoArray();
            addOrderRequestInfoArray.shipperName = iSenderInfo.Name;
            addOrderRequestInfoArray.shipperEmail = iSenderInfo.Mail;
            addOrderRequestInfoArray.shipperAddress = iSenderInfo.Address;
            addOrderRequestInfoArray.shipperZipCode = iSenderInfo.PostalCode;
            addOrderRequestInfoArray.shippingMethod = iOrderInfo.shipping_type.ToString();
            //1=自配订单；2=对接物流商；3:二程
            addOrderRequestInfoArray.shipperAddressType = 2;
            addOrderRequestInfoArray.recipientName = iOrderInfo.receiver_name;
            addOrderRequestInfoArray.recipientState = iOrderInfo.receiver_province;
            addOrderRequestInfoArray.recipientCity = iOrderInfo.receiver_city;
            addOrderRequestInfoArray.recipientAddress = iOrderInfo.receiver_address;
            addOrderRequestInfoArray.recipientZipCode = iOrderInfo.receiver_zip;
            addOrderRequestInfoArray.recipientPhone = iOrderInfo.receiver_phone;
            addOrderRequestInfoArray.recipientEmail = iOrderInfo.receiver_email;
            addOrderRequestInfoArray.goodsDescription = ext.goodsDescription;
            // The total quantity reuses detailQuantity from ext, the same value each detail entry
            // gets, not a count of the products.
            addOrderRequestInfoArray.goodsQuantity = ext.detailQuantity;
            // The declared worth is the whole order total as text, not a sum of the per-entry
            // detailWorth values.
            addOrderRequestInfoArray.goodsDeclareWorth = iOrderInfo.order_total.ToString();
            List<goodsDetailsArray> detailsArrays = new List<goodsDetailsArray>();
            // Each product adds one detail entry, but every entry takes the same description,
            // quantity, unit worth, customs code and Chinese name from ext, so per-product values
            // are never sent. With no products the goods detail array is empty.
            foreach (IOrderProduct orderProduct in orderProducts)
            {
                goodsDetailsArray goodsDetailsArray = new goodsDetailsArray();
                goodsDetailsArray.detailDescription = ext.detailDescription;
                goodsDetailsArray.detailQuantity = ext.detailQuantity;
                goodsDetailsArray.detailWorth = ext.detailWorth;
                goodsDetailsArray.detailCustomLabel = ext.detailCustomLabel;
                goodsDetailsArray.detailDescriptionCN = ext.detailDescriptionCN;
                detailsArrays.Add(goodsDetailsArray);
            }
            addOrderRequestInfoArray.goodsDetails = detailsArrays.ToArray();

            var wsheader = new Logistics.SELRINIALogisticsReference.HeaderRequest();
            wsheader.userId = "";
            wsheader.appKey = "";
            wsheader.token = "";
            // A fresh header and request are built on every call, and nothing from a previous send
            // is reused.
            var request = new addOrderRequest(wsheader, addOrderRequestInfoArray);

            // The string passed to the client selects an endpoint configuration by name, and a new
            // client is made for each send.
            ShipRate client = new ShipRateClient("SELRINIA");
            // Exceptions from the service call are not caught here, so they reach the caller of
            // Send.
            addOrderResponse addOrderResponse = client.addOrder(request);
            // An order counts as booked only when the carrier reports "Y"; otherwise callers get an
            // empty string instead of an order code, and the carrier's reason goes to the log.
            if (addOrderResponse.orderActionStatus!="Y")
            {
                Log?.Invoke(addOrderResponse.note);
                return string.Empty;
            }

            return addOrderResponse.orderCode;
        }

        /// <summary>
        /// Each call returns a new control instance, so the singleton holds no reference to any UI.
        /// </summary>
        public Control GetUI()
        {
            return new ParameterUI();
        }

        /// <summary>
        /// Both the carrier order code and the customer order number are sent together in one
        /// query.
        /// </summary>
        public string GetTrackData(string OrderCode, string customerOrderNo,string Parameter)
        {
            getOrdersRequestInfoArray getOrdersRequestInfoArray = new getOrdersRequestInfoArray();
            getOrdersRequestInfoArray.customerOrderNo=customerOrderNo;
            getOrdersRequestInfoArray.orderCode = OrderCode;
            
            var wsheader = new Logistics.SELRINIALogisticsReference.HeaderRequest();
            wsheader.userId = "";
            wsheader.appKey = "";
            wsheader.token = "";
            var request = new getOrdersRequest(wsheader, getOrdersRequestInfoArray);

            ShipRate client = new ShipRateClient("SELRINIA");
            getOrdersResponse getOrdersResponse = client.getOrders(request);

            // The reply's message text is returned as is. Unlike Send, no status field is checked,
            // so callers must read success or failure from that text.
            return getOrdersResponse.message;
        }
    }

    /// <summary>
    /// Every value is a string and is copied unchanged into the request, so quantity and worth are
    /// sent in whatever form they were entered.
    /// </summary>
    public class ExtParameter : IUIParameter
    {
      
        /// <summary>
        /// 商品描述
        /// </summary>
        public string goodsDescription { get; set; }
        /// <summary>
        /// 英文品名
        /// </summary>
        public string detailDescription { get; set; }
        /// <summary>
        /// 数量
        /// </summary>
        public string detailQuantity { get; set; }
        /// <summary>
        /// 单价
        /// </summary>
        public string detailWorth { get; set; }
        /// <summary>
        /// 海关编码
        /// </summary>
        public string detailCustomLabel { get; set; }
        /// <summary>
        /// 中文品名
        /// </summary>
        public string detailDescriptionCN { get; set; }
    }

}
