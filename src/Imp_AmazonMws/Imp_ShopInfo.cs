using Inf_Amazon;

namespace Imp_Amazon
{
    /// <summary>
    /// A shop as the upload report keeps it: the marketplace with the keys, the seller id and the
    /// auth token. The report is stored as JSON and read back when it is polled, so every member is
    /// public and settable and the marketplace is the concrete Imp_MarketPlace.
    /// </summary>
    public class Imp_ShopInfo : INF_ShopInfo
    {
        public Imp_ShopInfo() { }
        public Imp_ShopInfo(INF_MarketPlace marketPlace, string sellerId, string mwsAuthToken, string awsAccessKey, string secretKey)
        {
            MarketPlace = new Imp_MarketPlace { ID = marketPlace.ID, URL = marketPlace.URL, AwsAccessKey = awsAccessKey, SecretKey = secretKey };
            SellerID = sellerId;
            MwsAuthToken = mwsAuthToken;
        }
        public Imp_MarketPlace MarketPlace { get; set; }
        public string SellerID { get; set; }
        public string MwsAuthToken { get; set; }
        INF_MarketPlace INF_ShopInfo.MarketPlace { get { return MarketPlace; } }
    }
}
