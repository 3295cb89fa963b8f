namespace Logistics.FENNEVEX
{
    /// <summary>
    /// The goods parameters FENNEVEX's control collects: English name, box weight (KG), box size
    /// (CM) and box count.
    /// </summary>
    public class ExtParameter : IUIParameter
    {
        /// <summary>
        /// 商品名称(英文)
        /// </summary>
        public string nameEn { get; set; }
        /// <summary>
        /// 包装盒重量（KG）
        /// </summary>
        public double boxWeight { get; set; }
        /// <summary>
        /// 包装盒长度（CM）
        /// </summary>
        public double boxLength { get; set; }
        /// <summary>
        /// 包装盒宽度（CM）
        /// </summary>
        public double boxWidth { get; set; }
        /// <summary>
        /// 包装盒高度（CM）
        /// </summary>
        public double boxHeight { get; set; }
        /// <summary>
        /// 包装盒数量
        /// </summary>
        public int boxCount { get; set; }
    }
}
