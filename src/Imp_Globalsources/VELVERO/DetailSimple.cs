/*
 * Carries one product entry from a listing, namely URL, title, price text and minimum order,
 * through INF_Product; Detail's constructor reads the first three, and MinOrder is not read there.
 */
using Imp_Globalsources;
using Inf_Globalsources;
using Sy.Data;

namespace VELVERO
{
    class DetailSimple : INF_Product
    {
        public DetailSimple() { }
        public string URL { get; set; } 
        public string Title { get; set; }
        public string Price { get; set; }
        public string MinOrder { get; set; }

        /// <param name="_URL">产品Url</param>
        public DetailSimple(string _URL,string _Title, string _Price, string _MinOrder)
        {
            URL = _URL;
            Title = _Title;
            Price = _Price;
            MinOrder = _MinOrder;
        }
    }
}
