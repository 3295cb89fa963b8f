using System;
using System.Windows.Forms;

namespace Logistics.FENNEVEX
{
    /// <summary>
    /// The FENNEVEX carrier, registered under Platforms.Y7F. Its control works; its ordering and
    /// tracking service is nowhere in the code base, so Send and GetTrackData refuse.
    /// </summary>
    public class LogisticsOrderRequest : SingletonObject<LogisticsOrderRequest>, ILogistics
    {
        public string Send(SendParameter sendParameter)
        {
            throw new NotSupportedException("FENNEVEX 物流下单接口未提供");
        }

        public Control GetUI()
        {
            return new ParameterUI();
        }

        public string GetTrackData(string OrderCode, string customerOrderNo, string Parameter)
        {
            throw new NotSupportedException("FENNEVEX 物流查询接口未提供");
        }
    }
}
