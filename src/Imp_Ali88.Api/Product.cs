/*
 * Plain data holder for one scraped listing entry, with title, price and link as strings. The
 * three-argument constructor sets all three, and the empty constructor leaves them null.
 */
namespace Imp_Ali88
{
    public class Product : Inf_Ali88.INF_Product
    {
        public Product()
        {
        }

        public Product(string title, string price, string url)
        {
            this.Title = title;
            this.Price = price;
            this.Url = url;
        }

        public string Title
        {
            get;
            set;
        }

        public string Price
        {
            get;
            set;
        }

        public string Url
        {
            get;
            set;
        }
    }
}
