/*
 * Plain holder for one list-page hit (title, product id, store name and URL), usable through both
 * the AliExpress and the general collecting detail interfaces.
 */
namespace Imp_AliExpress
{
    public class DetailSimple : Inf_AliExpress.INF_DetailSimple, Inf_Collecting.INF_DetailSimple
    {
        public DetailSimple()
        {

        }

        public DetailSimple(string title, string productId, string storeName, string url)
        {
            this.Title = title;
            this.ProductId = productId;
            this.StoreName = storeName;
            this.URL = url;
        }

        public string Title { get; set; }
        public string ProductId { get; set; }
        public string StoreName { get; set; }
        public string URL { get; set; }
    }
}
