/*
 * Holds one product summary read from a list page: URL, title, price, category and discount text,
 * all as strings, set by the five-argument constructor or individually.
 */
namespace VELVERO
{
    class DetailSimple : Inf_Flipkart.INF_Product
    {
        public DetailSimple()
        {

        }
        public string URL { get; set; }

        public string Title { get; set; }

        public string Price { get; set; }

        public string Category { get; set; }

        public string Off { get; set; }

        public DetailSimple(string url, string title, string price, string category, string off)
        {
            URL = url;
            Title = title;
            Price = price;
            this.Category = category;
            this.Off = off;
        }
    }
}
