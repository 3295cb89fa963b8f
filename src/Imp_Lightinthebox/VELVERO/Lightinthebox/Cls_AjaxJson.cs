/*
 * Deserialization shape for a JSON response holding product_list, where each item has a URL, a
 * title and a price string.
 */
using Sy.Data;

namespace VELVERO.Lightinthebox
{
    internal class Cls_AjaxJson : JsonObject<Cls_AjaxJson>
    {
        public class Product_listItem
        {
            public string prod_url { get; set; }
            public string title { get; set; }
            public string products_price { get; set; }
        }

        public System.Collections.Generic.List<Product_listItem> product_list { get; set; }
    }
}
