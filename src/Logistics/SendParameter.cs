using Inf_Common;
using Mod_GlobalVariables;

namespace Logistics
{
    /// <summary>
    /// Everything one shipping order needs: sender, order and its products, the goods parameters
    /// from the carrier's control, the carrier's settings text and a log.
    /// </summary>
    public class SendParameter
    {
        public ISenderInfo iSenderInfo { get; set; }
        public IOrderInfo iOrderInfo { get; set; }
        public IOrderProduct[] orderProducts { get; set; }
        /// <summary>
        /// The result of the carrier control's GetUIParameter.
        /// </summary>
        public IUIParameter ext { get; set; }
        /// <summary>
        /// 参数所使用的数据 (LogisticsParameter.Data).
        /// </summary>
        public string Parameter { get; set; }
        public LogSub Log { get; set; }
    }
}
