/*
 * Checks the JD collector against held pages. search.jd.com and item.jd.com are each stood in for
 * by their own ShopSite, and each data test opens a fresh TestDatabase. The list test runs the
 * list stage, deals the first open product and checks its stored detail. The import test takes
 * product numbers and item URLs, then runs the detail stage twice through Shop.CollectDetails. The
 * last tests check URL classification and how a page number maps to the site's odd page parameter.
 */
using System.Collections.Generic;
using System.Linq;
using Imp_Collecting;
using Inf_Collecting;
using Xunit;
using Detail = Imp_JD.Detail;

namespace Collectors.Tests
{
    public class JDTests
    {
        static readonly Imp_JD.Collecte Collecte = Imp_JD.Collecte.Instance;

        /// <summary>
        /// Runs before each test; Shop.Register adds the platform only if it is not already
        /// registered.
        /// </summary>
        public JDTests()
        {
            Shop.Register(new Adapter<Detail>(), Collecte);
        }

        [Fact]
        public void ListTaskStoresProductsAndDealFillsOne()
        {
            // Two held hosts. The redirect picks the ShopSite by the request's host, so list
            // requests and item requests are counted apart.
            using (new TestDatabase())
            using (var search = new ShopSite("search.jd.com", ("/Search", "jd_list.html")))
            using (var item = new ShopSite("item.jd.com", ("/100.html", "jd_detail.html")))
            {
                // 1, 1 asks for list page 1 only.
                var task = new Model_Task("Cookers", TaskState.NoStart, "https://search.jd.com/Search?keyword=cooker", 1, 1, true, 0, false, false);
                task.Add();
                var log = new List<string>();

                Assert.Equal(new[] { "100" }, Shop.CollectListPages(task, log));
                // Page 1 becomes page=2×1−1=1, added after the existing keyword parameter.
                Assert.Equal(new[] { "/Search?keyword=cooker&page=1" }, search.Requests);
                // One line per stored product, then the page's count.
                Assert.Equal(new[] { "新增商品：PID=100", "新增商品：PID=200", "Cookers第1页共采集了2个产品" }, log);

                var products = Shop.OpenProducts<Detail>(task);
                // Each item URL is built on item.jd.com from the product's number.
                Assert.Equal(new[] { "https://item.jd.com/100.html", "https://item.jd.com/200.html" }, products.Select(p => p.DetailUrl));
                var kettle = products[1];
                Assert.Equal("Kettle", kettle.Name);
                Assert.Equal("99.00", kettle.PriceValue);
                var cooker = products[0];
                Assert.Equal("100", cooker.PID);
                Assert.Equal("Rice Cooker", cooker.Name);
                Assert.Equal("1358.00", cooker.PriceValue);
                Assert.Equal(UnitEnum.RMB, cooker.Unit);

                task.Adapter.Deal(cooker);
                // Deal fetched the cooker's item page and nothing else from the item host.
                Assert.Equal(new[] { "/100.html" }, item.Requests);

                var stored = Detail.Find(cooker.ObjectDBID);
                // The detail page's fuller name replaces the list name.
                Assert.Equal("Rice Cooker 3L", stored.Name);
                // The page's price is rendered by the browser; the list price stays.
                Assert.Equal("1358.00", stored.PriceValue);
                Assert.Equal(UnitEnum.RMB, stored.Unit);
                Assert.Equal("Midea Store", stored.Shopname);
                Assert.Equal(new[] { "https://img10.360buyimg.com/n5/s1000x1000_jfs/t1/a.jpg", "https://img10.360buyimg.com/n5/s1000x1000_jfs/t1/b.jpg" }, stored.PageImages);
                Assert.Equal(new[] { "颜色", "容量" }, stored.Attributes.Select(a => a.Name));
                Assert.Equal(new[] { "白色", "黑色" }, stored.Attributes[0].Values);
                // One variant per SKU of the page.
                Assert.Equal(2, stored.Products.Count);
                Assert.Equal(new Dictionary<string, string> { { "品牌", "Midea" }, { "容量", "3L" } }, stored.Description_Kv);
                Assert.Equal("家用电器>厨房小电", stored.CategoryDetail);
                // Category holds the last step of the CategoryDetail path.
                Assert.Equal("厨房小电", stored.Category);
                Assert.Equal(new[] { "Rice", "Cooker" }, stored.Keyword);
                Assert.NotNull(stored.CollectTime);
                // The cooker now has a collect time, so only the kettle is left open.
                Assert.Single(Shop.OpenProducts<Detail>(task));
            }
        }

        /// <summary>
        /// An import file's line without "http" is a product number; a URL must be an item page of
        /// the site. The products are then collected as a list task's are.
        /// </summary>
        [Fact]
        public void ImportedNumbersAndItemUrlsAreCollected()
        {
            // Both item paths serve the same page, so both imported products get its content.
            using (new TestDatabase())
            using (var site = new ShopSite("item.jd.com", ("/100.html", "jd_detail.html"), ("/200.html", "jd_detail.html")))
            {
                // This task has no list pages (0, 0) and its URL is the first country's domain;
                // here it only holds imported products.
                var task = new Model_Task("Ids", TaskState.NoStart, Collecte.GetDomainFromCountry(Collecte.GetAllCountry()[0]), 0, 0, true, 0, false, false);
                task.Add();
                var log = new List<string>();
                var lines = new[] { "100", "https://item.jd.com/200.html", "https://search.jd.com/Search?keyword=cooker", "https://www.amazon.com/item/1.html" };

                // A bare number and an item URL are taken; a search URL and another site's URL are
                // refused.
                Assert.Equal(new[] { true, true, false, false }, lines.Select(l => Collecte.ImportDetail(task, l, log.Add)).ToArray());
                // Two messages, one for each refused line.
                Assert.Equal(2, log.Count);
                Assert.Equal(new[] { "100", "200" }, task.Adapter.GetProducts().Cast<Detail>().Select(d => d.PID));
                Assert.Equal("https://item.jd.com/100.html", task.Adapter.GetProducts().Cast<Detail>().First().DetailUrl);

                // Collected, and collected again as a new run of the task does.
                Shop.CollectDetails(task);
                // CollectDetails calls EdtCollectTime first, which empties the collect times, so
                // the second run deals both products again: 2 products × 2 runs = 4 item requests.
                Shop.CollectDetails(task);
                Assert.Equal(4, site.Requests.Count);
                // Both products got the same page, so the first stands for both.
                var cooker = task.Adapter.GetProducts().Cast<Detail>().First();
                Assert.Equal("Rice Cooker 3L", cooker.Name);
                Assert.Equal("家用电器>厨房小电", cooker.CategoryDetail);
            }
        }

        [Fact]
        public void PageTypesAndUrlCheck()
        {
            Assert.True(Collecte.CheckFormURL("https://item.jd.com/100.html"));
            // A URL of another shop fails the check.
            Assert.False(Collecte.CheckFormURL("https://www.jumia.com.ng/x-1.html"));
            Assert.Equal(PageType.Detail, Collecte.GetPageTypeFormUrl("https://item.jd.com/100.html"));
            Assert.Equal(PageType.List, Collecte.GetPageTypeFormUrl("https://search.jd.com/search?keyword=cooker"));
            // Big (list) pages, single products imported from a file.
            Assert.Equal(new[] { PageType.List, PageType.Detail }, Collecte.GetSupportedTaskMode().Select(Collecte.GetPageTypeTaskMode).ToArray());
        }

        /// <summary>
        /// The site counts its pages in odd numbers: page i is "page=2i-1", written over a page
        /// parameter (and what follows it) or added, after a "?" for a URL without a query.
        /// </summary>
        [Fact]
        public void ListPagesAreOddPageParameters()
        {
            using (new TestDatabase())
            using (var site = new ShopSite("search.jd.com", ("/Search", "jd_list.html")))
            {
                var log = new List<string>();
                // The first URL has page=9 followed by s=241; the second has no query.
                foreach (var url in new[] { "https://search.jd.com/Search?keyword=cooker&page=9&s=241", "https://search.jd.com/Search" })
                {
                    var task = new Model_Task("Cookers", TaskState.NoStart, url, 2, 3, false, 0, false, false);
                    task.Add();
                    // Each task covers pages 2 and 3 and reports 50 and then 100.
                    Assert.Equal(new[] { "50", "100" }, Shop.CollectListPages(task, log));
                }
                // Page 2 gives 2×2−1 = 3 and page 3 gives 5. The new parameter replaces
                // "page=9&s=241", so s=241 is gone; the bare URL gets "?&page=…".
                Assert.Equal(new[] { "/Search?keyword=cooker&page=3", "/Search?keyword=cooker&page=5", "/Search?&page=3", "/Search?&page=5" }, site.Requests);
            }
        }
    }
}
