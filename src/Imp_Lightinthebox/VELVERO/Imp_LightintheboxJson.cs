/*
 * Shapes for deserializing the data-config JSON in Detail.Deal: a string-keyed dictionary of
 * Cls_PID, each with id, sale price, name, currency symbol, limit text and attributes whose items
 * carry a name and an optional binding image.
 */
using Sy.Data;
using Sy.Text;
using System.Collections.Generic;
using Sy.IO;
using Inf_Collecting;
using Sy;
using Imp_Collecting;

namespace VELVERO
{
    internal class Imp_LightintheboxJson : Sy.Data.JsonObject<Imp_LightintheboxJson>
    {
        #region 属性
        public class Cls_PID
        {
            public int id { get; set; }
            public string salePrice { get; set; }
            public string original_name { get; set; }
            public List<Cls_AttributesItem> attributes { get; set; }
            public string currencySymbol { get; set; }
            public string is_limit_text { get; set; }

            public class Cls_AttributesItem
            {
                public string name { get; set; }
                public string id { get; set; }
                public List<Cls_ItemsItem> items { get; set; }
                public class Cls_ItemsItem
                {
                    public string name { get; set; }
                    /// <summary>
                    /// Typed as object; Detail only calls ToString() on it to build the "img_"
                    /// marker it looks for in the page.
                    /// </summary>
                    public object binding_image { get; set; }
                }
            }
        }
        #endregion
    }
}
