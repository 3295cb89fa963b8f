/*
 * Carries the price, title, shop and URL strings read from one list-page product card, under both
 * simple-product interfaces, so a Detail can be built from it.
 */
using Inf_Collecting;
using Inf_JD;


namespace Imp_JD
{
    public class DetailSimple : Inf_JD.INF_DetailSimple, Inf_Collecting.INF_DetailSimple
    {
        public DetailSimple(string price, string title, string shop, string url)
        {
            Price = price;
            Title = title;
            Shop = shop;
            URL = url;
        }

        public string Price { get; set; }
        public string Title { get; set; }
        public string Shop { get; set; }
        public string URL { get; set; }
    }
}
