using System.Windows.Forms;

namespace Logistics
{
    /// <summary>
    /// One carrier: creates a shipping order, gives the control that collects its own goods
    /// parameters, and reads an order's tracking state back.
    /// </summary>
    public interface ILogistics
    {
        /// <summary>
        /// 下单: returns the carrier's order code, or an empty string when the carrier refuses (its
        /// reason then goes to the parameter's Log).
        /// </summary>
        string Send(SendParameter sendParameter);
        /// <summary>
        /// The carrier's parameter control; it also implements IUIParameterProvider.
        /// </summary>
        Control GetUI();
        string GetTrackData(string OrderCode, string customerOrderNo, string Parameter);
    }
}
