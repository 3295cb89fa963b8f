using System.Collections.Generic;
using System.Linq;
using Imp_Collecting;
using Inf_Collecting;
using Xunit;
using Detail = Imp_Globalsources.Detail;

namespace Collectors.Tests
{
    public class GlobalsourcesTests
    {
        static readonly Imp_Globalsources.Collecte Collecte = Imp_Globalsources.Collecte.Instance;

        /// <summary>
        /// xUnit builds a new instance for each test, so this runs before every test and before the
        /// test opens its TestDatabase. Shop.Register skips a platform that is already registered,
        /// so the platform is registered once per run.
        /// </summary>
        public GlobalsourcesTests()
        {
            Shop.Register(new Adapter<Detail>(), Collecte);
        }

        [Fact]
        public void ListTaskStoresProductsAndDealFillsOne()
        {
            // The database lasts only for this block. The site serves just the search list and one
            // detail page; any other path gets 404.
            using (new TestDatabase())
            using (var site = new ShopSite("www.globalsources.com",
                ("/searchList/products", "globalsources_list.html"), ("/gsol/I/Cup/p/sm/1001.htm", "globalsources_detail.html")))
            {
                // The pair 1, 1 after the URL limits the list stage to page 1; the paging test's
                // 2, 3 asks for pages 2 and 3.
                var task = new Model_Task("Cups", TaskState.NoStart, "https://www.globalsources.com/searchList/products?query=cup", 1, 1, true, 0, false, false);
                task.Add();
                var log = new List<string>();

                // One page gives a single progress value, 100; two pages report 50 and then 100.
                Assert.Equal(new[] { "100" }, Shop.CollectListPages(task, log));
                // Page 1 asks for products from 80 × 1 = 80 on. The query has no prodNo parameter,
                // so "&prodNo=80&" goes right after the "?", before query=cup.
                Assert.Equal(new[] { "/searchList/products?&prodNo=80&query=cup" }, site.Requests);
                Assert.Equal(new[] { "新增商品：PID=1001", "新增商品：PID=1002", "Cups第1页共采集了2个产品" }, log);

                // No product has a collect time yet, so both are open, in the list page's order.
                var products = Shop.OpenProducts<Detail>(task);
                Assert.Equal(new[] { "1001", "1002" }, products.Select(p => p.PID));
                var mug = products[1];
                Assert.Equal("Mug", mug.Name);
                Assert.Equal("2.5", mug.PriceValue);
                var cup = products[0];
                Assert.Equal("Steel Cup", cup.Name);
                // The top of the range.
                Assert.Equal("3.2", cup.PriceValue);
                Assert.Equal(UnitEnum.US, cup.Unit);

                // Deal fetches the product's detail page, the last request, and writes what it
                // finds back to the database.
                task.Adapter.Deal(cup);
                Assert.Equal("/gsol/I/Cup/p/sm/1001.htm", site.Requests.Last());

                // Read back by database ID, so the checks below see the stored row.
                var stored = Detail.Find(cup.ObjectDBID);
                Assert.Equal("Steel Cup 300ml", stored.Name);
                Assert.Equal("3.2", stored.PriceValue);
                Assert.Equal(UnitEnum.US, stored.Unit);
                Assert.Equal(new[] { "https://s.globalsources.com/a.jpg", "https://s.globalsources.com/b.jpg" }, stored.PageImages);
                Assert.Equal("Double wall cup", stored.Sketch);
                Assert.Equal(new Dictionary<string, string> { { "Material", "Steel" }, { "Color", "Red,Blue" }, { "Size", "300ml" } }, stored.Description_Kv);
                Assert.Equal("Keep dry", stored.Description_Text);
                Assert.Equal(new[] { "color", "size" }, stored.Attributes.Select(a => a.Name));
                Assert.Equal(new[] { "Red", "Blue" }, stored.Attributes[0].Values);
                Assert.Equal(2, stored.Products.Count);
                Assert.Equal("Home>Kitchen>Cups", stored.CategoryDetail);
                Assert.Equal("Cups", stored.Category);
                Assert.Equal(new[] { "Cup", "Steel" }, stored.Keyword);
                Assert.NotNull(stored.CollectTime);
                // Deal gave the cup a collect time, so only the mug is still open.
                Assert.Single(Shop.OpenProducts<Detail>(task));
            }
        }

        /// <summary>
        /// A line without "http" is a path on the main site; a URL must be a product page (/p/ and
        /// /sm/) of the site.
        /// </summary>
        [Fact]
        public void ImportDetailTakesPathsAndProductUrls()
        {
            using (new TestDatabase())
            {
                // The task's URL is the domain of the first country the collector lists, and 0, 0
                // gives it no list pages; here it only holds imported products.
                var task = new Model_Task("Ids", TaskState.NoStart, Collecte.GetDomainFromCountry(Collecte.GetAllCountry()[0]), 0, 0, true, 0, false, false);
                task.Add();
                var log = new List<string>();
                var lines = new[] { "gsol/I/Cup/p/sm/1001.htm", "https://www.globalsources.com/gsol/I/Mug/p/sm/1002.htm",
                                    "https://www.globalsources.com/gsol/I/Mug/p/1002.htm", "https://www.globalsources.com/searchList/products?query=cup",
                                    "https://www.amazon.com/p/sm/1.htm" };

                // In order: a bare path is taken and a full /p/sm/ URL of the site is taken. A /p/
                // URL without /sm/, a search list and another site's URL are refused.
                Assert.Equal(new[] { true, true, false, false, false }, lines.Select(l => Collecte.ImportDetail(task, l, log.Add)).ToArray());
                // Three messages, as many as the refused lines.
                Assert.Equal(3, log.Count);
                Assert.Equal(new[] { "https://www.globalsources.com/gsol/I/Cup/p/sm/1001.htm", "https://www.globalsources.com/gsol/I/Mug/p/sm/1002.htm" },
                             task.Adapter.GetProducts().Cast<Detail>().Select(d => d.DetailUrl));
            }
        }

        [Fact]
        public void PageTypesAndUrlCheck()
        {
            Assert.True(Collecte.CheckFormURL("https://www.globalsources.com/gsol/i/cup/p/sm/1001.htm"));
            Assert.False(Collecte.CheckFormURL("https://www.jd.com/"));
            // The paths here are lower case and are still classified, as the CheckFormURL line
            // above also shows.
            Assert.Equal(PageType.Detail, Collecte.GetPageTypeFormUrl("https://www.globalsources.com/gsol/i/cup/p/sm/1001.htm"));
            Assert.Equal(PageType.List, Collecte.GetPageTypeFormUrl("https://www.globalsources.com/searchlist/products?query=cup"));
            // Store (list pages), products imported from a file.
            Assert.Equal(new[] { PageType.List, PageType.Detail }, Collecte.GetSupportedTaskMode().Select(Collecte.GetPageTypeTaskMode).ToArray());
        }

        /// <summary>
        /// Page i asks for the products from 80 * i on: a prodNo parameter followed by "&amp;" is
        /// set in place, else added after the "?" (see the job test), which a URL without a query
        /// gets first.
        /// </summary>
        [Fact]
        public void ListPagesAreTheProdNoParameter()
        {
            using (new TestDatabase())
            using (var site = new ShopSite("www.globalsources.com", ("/searchList/products", "globalsources_list.html")))
            {
                var log = new List<string>();
                // The first URL has prodNo=80 followed by "&" in the middle of its query; the
                // second has no query at all.
                foreach (var url in new[] { "https://www.globalsources.com/searchList/products?query=cup&prodNo=80&sort=1", "https://www.globalsources.com/searchList/products" })
                {
                    var task = new Model_Task("Cups", TaskState.NoStart, url, 2, 3, false, 0, false, false);
                    task.Add();
                    // Each task covers pages 2 and 3, so each reports 50 and then 100; both tasks
                    // write to the same log.
                    Assert.Equal(new[] { "50", "100" }, Shop.CollectListPages(task, log));
                }
                // Pages 2 and 3 ask for 80 × 2 = 160 and 80 × 3 = 240. In the first URL prodNo is
                // replaced in place and query and sort are kept; the second URL gets "?" and then
                // "&prodNo=…&".
                Assert.Equal(new[] { "/searchList/products?query=cup&prodNo=160&sort=1", "/searchList/products?query=cup&prodNo=240&sort=1",
                                     "/searchList/products?&prodNo=160&", "/searchList/products?&prodNo=240&" }, site.Requests);
            }
        }
    }
}
