using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using Inf_Common;
using Logistics.SELRINIALogisticsReference;

namespace Logistics.FENNEVEX
{
    /// <summary>
    /// The FENNEVEX carrier, registered under Platforms.Y7F. It books and tracks on the ShipRate
    /// SOAP contract (addOrder, getOrders) at its own endpoint, the client endpoint named
    /// "FENNEVEX" in the program's config; the goods are described by its control's ExtParameter
    /// (English name and box count: the contract has no field for the boxes' weight and size).
    /// </summary>
    public class LogisticsOrderRequest : SingletonObject<LogisticsOrderRequest>, ILogistics
    {
        public string Send(SendParameter sendParameter)
        {
            ISenderInfo sender = sendParameter.iSenderInfo;
            IOrderInfo order = sendParameter.iOrderInfo;
            ExtParameter ext = (ExtParameter)sendParameter.ext;
            CultureInfo invariant = CultureInfo.InvariantCulture;
            addOrderRequestInfoArray info = new addOrderRequestInfoArray
            {
                shipperName = sender.Name,
                shipperEmail = sender.Mail,
                shipperAddress = sender.Address,
                shipperZipCode = sender.PostalCode,
                shippingMethod = order.shipping_type.ToString(),
                //1=自配订单；2=对接物流商；3:二程
                shipperAddressType = 2,
                recipientName = order.receiver_name,
                recipientState = order.receiver_province,
                recipientCity = order.receiver_city,
                recipientAddress = order.receiver_address,
                recipientZipCode = order.receiver_zip,
                recipientPhone = order.receiver_phone,
                recipientEmail = order.receiver_email,
                goodsDescription = ext.nameEn,
                goodsQuantity = ext.boxCount.ToString(invariant),
                goodsDeclareWorth = order.order_total.ToString(invariant),
                // One detail per product: the English name from the control, the product's own
                // quantity and unit price.
                goodsDetails = sendParameter.orderProducts.Select(p => new goodsDetailsArray
                {
                    detailDescription = ext.nameEn,
                    detailQuantity = p.num.ToString(invariant),
                    detailWorth = p.price.ToString(invariant)
                }).ToArray()
            };

            ShipRate client = new ShipRateClient("FENNEVEX");
            addOrderResponse response = client.addOrder(new addOrderRequest(new HeaderRequest(), info));
            // Booked only on "Y"; otherwise the carrier's reason goes to the log.
            if (response.orderActionStatus != "Y")
            {
                sendParameter.Log?.Invoke(response.note);
                return string.Empty;
            }
            return response.orderCode;
        }

        public Control GetUI()
        {
            return new ParameterUI();
        }

        /// <summary>
        /// The carrier's tracking message for the order.
        /// </summary>
        public string GetTrackData(string OrderCode, string customerOrderNo, string Parameter)
        {
            getOrdersRequestInfoArray info = new getOrdersRequestInfoArray { orderCode = OrderCode, customerOrderNo = customerOrderNo };
            ShipRate client = new ShipRateClient("FENNEVEX");
            return client.getOrders(new getOrdersRequest(new HeaderRequest(), info)).message;
        }
    }
}
