/*
 * Exercises the Amazon collector end to end inside a TestDatabase, against a local ShopSite that
 * serves saved HTML for given paths and records each request path and body. Before each test the
 * constructor registers an Adapter of Amazon Detail with the shared Collecte instance. Every task
 * is added to the database before it is collected. Shop.CollectListPages stores the list products,
 * and OpenProducts returns them until Deal fills one in. The tests cover list and shop paging,
 * import lines, URL classification and the stored detail fields.
 */
using System.Collections.Generic;
using System.Linq;
using Imp_Collecting;
using Inf_Collecting;
using Xunit;
using Detail = Imp_Amazon.Detail;

namespace Collectors.Tests
{
    public class AmazonTests
    {
        /// <summary>
        /// Static, so every test shares the collector's single Instance, while the constructor
        /// pairs it with a new Adapter each time.
        /// </summary>
        static readonly Imp_Amazon.Collecte Collecte = Imp_Amazon.Collecte.Instance;

        public AmazonTests()
        {
            // This runs before every test, because xUnit creates a new instance of the class for
            // each test method.
            Shop.Register(new Adapter<Detail>(), Collecte);
        }

        [Fact]
        public void ListTaskStoresProductsAndDealFillsOne()
        {
            using (new TestDatabase())
            using (var site = new ShopSite("www.amazon.com", ("/s", "amazon_list.html"), ("/dp/B0001", "amazon_detail.html")))
            {
                // The two 1s are the first and last list page, so only page 1 is fetched, as the
                // expected request path shows.
                var task = new Model_Task("Cups", TaskState.NoStart, "https://www.amazon.com/s?k=cup", 1, 1, true, 0, false, false);
                task.Add();
                var log = new List<string>();

                // The result is one progress value per page: one page of one gives "100". The log
                // line names the task and the number of products found on the page.
                Assert.Equal(new[] { "100" }, Shop.CollectListPages(task, log));
                Assert.Equal(new[] { "/s?k=cup&page=1" }, site.Requests);
                Assert.Contains("Cups当前列表页提取到2件商品", log);

                // Index 0 is B0001, the cup, and index 1 is B0002, the mug.
                var products = Shop.OpenProducts<Detail>(task);
                Assert.Equal(new[] { "B0001", "B0002" }, products.Select(p => p.Asin));
                var mug = products[1];
                Assert.Equal("Mug", mug.Name);
                Assert.Equal("5.50", mug.PriceValue);
                var cup = products[0];
                Assert.Equal("Glass Cup", cup.Name);
                // The list price 1299.00 differs from the detail page's 12.50 checked after Deal,
                // which shows that Deal overwrites the values taken from the list.
                Assert.Equal("1299.00", cup.PriceValue);
                Assert.Equal(UnitEnum.US, cup.Unit);
                Assert.Equal("Acme", cup.Shopname);
                Assert.Equal("https://www.amazon.com/dp/B0001", cup.DetailUrl);

                // Deal fetches the product's own detail page, using the path from its DetailUrl.
                task.Adapter.Deal(cup);
                Assert.Equal("/dp/B0001", site.Requests.Last());

                // Reloading by ObjectDBID shows that the fields were written to the database, not
                // only to the object in memory.
                var stored = Detail.Find(cup.ObjectDBID);
                Assert.Equal("Glass Cup & Saucer", stored.Name);
                Assert.Equal("12.50", stored.PriceValue);
                Assert.Equal(UnitEnum.US, stored.Unit);
                Assert.Equal(new[] { "https://m.media-amazon.com/I/a.jpg", "https://m.media-amazon.com/I/b.jpg" }, stored.PageImages);
                Assert.Equal(new[] { "color", "size" }, stored.Attributes.Select(a => a.Name));
                Assert.Equal(new[] { "Clear", "Blue" }, stored.Attributes[0].Values);
                Assert.Equal(2, stored.Products.Count);
                Assert.Equal("Glass", stored.Description_Kv["Material"]);
                Assert.Equal("A cup.", stored.Description_Text);
                // The bullet points are joined with CRLF into Sketch.
                Assert.Equal("Holds 300 ml\r\nDishwasher safe", stored.Sketch);
                Assert.Equal("Kitchen>Glassware", stored.CategoryDetail);
                Assert.Equal("Glassware", stored.Category);
                Assert.Equal(new[] { "Glass", "Cup" }, stored.Keyword);
                Assert.NotNull(stored.CollectTime);
                // After Deal the cup has a collect time, so only the mug is still returned as
                // open.
                Assert.Single(Shop.OpenProducts<Detail>(task));
            }
        }

        /// <summary>
        /// An import file line is an Asin (for the task's Amazon site) or a product URL of any Amazon
        /// site; other lines are logged and left out.
        /// </summary>
        [Fact]
        public void ImportDetailTakesAsinsAndAmazonProductUrls()
        {
            using (new TestDatabase())
            {
                var task = new Model_Task("Asins", TaskState.NoStart, Collecte.GetDomainFromCountry(Collecte.GetAllCountry()[0]), 0, 0, true, 0, false, false);
                task.Add();
                var log = new List<string>();
                var lines = new[] { "B0003", "https://www.amazon.co.uk/Cup/dp/B0004/ref=sr_1", "https://www.amazon.com/dp/B0005",
                                    "Cup/B0006", "https://www.amazon.com/s?k=cup", "https://www.ebay.com/itm/1" };

                // Each of the three rejected lines writes one log entry, hence a count of 3.
                // "Cup/B0006" is neither a bare Asin nor a URL.
                Assert.Equal(new[] { true, true, true, false, false, false }, lines.Select(l => Collecte.ImportDetail(task, l, log.Add)).ToArray());
                Assert.Equal(3, log.Count);
                // A product URL keeps its own site but is cut back to /dp/ and the Asin, dropping
                // the slug and the ref suffix.
                Assert.Equal(new[] { "https://www.amazon.com/dp/B0003", "https://www.amazon.co.uk/dp/B0004", "https://www.amazon.com/dp/B0005" },
                             task.Adapter.GetProducts().Cast<Detail>().Select(d => d.DetailUrl));
            }
        }

        [Fact]
        public void PageTypesAndUrlCheck()
        {
            // Any Amazon country domain passes the URL check, and a lower-case "b0001" after /dp/
            // still counts as a detail page.
            Assert.True(Collecte.CheckFormURL("https://www.amazon.co.jp/s?k=cup"));
            Assert.False(Collecte.CheckFormURL("https://www.ebay.com/sch/cup"));
            Assert.Equal(PageType.Detail, Collecte.GetPageTypeFormUrl("https://www.amazon.com/cup/dp/b0001"));
            Assert.Equal(PageType.List, Collecte.GetPageTypeFormUrl("https://www.amazon.com/s?k=cup"));
            // List, shop, Asin import, URL import.
            Assert.Equal(new[] { PageType.List, PageType.List, PageType.Detail, PageType.Detail },
                         Collecte.GetSupportedTaskMode().Select(Collecte.GetPageTypeTaskMode).ToArray());
        }

        /// <summary>
        /// Each page of a list URL is its "page" parameter, set in place or added; a shop URL
        /// (marketplaceID and seller) posts each page number to the shop's product endpoint, whose
        /// review links give the Asins.
        /// </summary>
        [Fact]
        public void ListPagesAreThePageParameterOrThePostedPageNumber()
        {
            using (new TestDatabase())
            using (var site = new ShopSite("www.amazon.com", ("/s", "amazon_list.html"), ("/sp/ajax/products", "amazon_store.html")))
            {
                var log = new List<string>();
                // Both URLs use first page 2 and last page 3, so they give the same progress
                // values.
                foreach (var url in new[] { "https://www.amazon.com/s?k=cup&page=7", "https://www.amazon.com/s" })
                {
                    var task = new Model_Task("Cups", TaskState.NoStart, url, 2, 3, false, 0, false, false);
                    task.Add();
                    Assert.Equal(new[] { "50", "100" }, Shop.CollectListPages(task, log));
                }
                // site.Requests gathers the paths of both tasks in order: page=7 is overwritten,
                // and the URL without a query gets one.
                Assert.Equal(new[] { "/s?k=cup&page=2", "/s?k=cup&page=3", "/s?page=2", "/s?page=3" }, site.Requests);

                // Cleared so that the shop task's requests are checked on their own.
                site.Requests.Clear();
                // The marketplaceID and seller parameters mark a shop URL. Pages 1 to 2 give two
                // POSTs to the same endpoint instead of GETs to /s.
                var shop = new Model_Task("Shop", TaskState.NoStart, "https://www.amazon.com/s?me=S1&marketplaceID=M1&seller=S1", 1, 2, false, 0, false, false);
                shop.Add();
                Shop.CollectListPages(shop, log);
                Assert.Equal(new[] { "/sp/ajax/products", "/sp/ajax/products" }, site.Requests);
                Assert.Equal(2, site.Bodies.Count);
                Assert.All(site.Bodies, b => Assert.StartsWith("marketplaceID=M1&seller=S1&productSearchRequestData=", b));
                // The page number is sent URL-encoded inside a JSON value; before encoding it
                // reads "pageNumber":"1".
                Assert.EndsWith("%22pageNumber%22%3A%221%22%7D", site.Bodies[0]);
                Assert.EndsWith("%22pageNumber%22%3A%222%22%7D", site.Bodies[1]);
                // Both pages are served the same file, so B0009 and B0010 are stored twice;
                // products are not de-duplicated across pages.
                Assert.Equal(new[] { "B0009", "B0010", "B0009", "B0010" }, Shop.OpenProducts<Detail>(shop).Select(d => d.Asin));
            }
        }
    }
}
