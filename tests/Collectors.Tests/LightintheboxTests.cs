/*
 * Checks the Lightinthebox collector against held pages. Each list page is read from the category
 * page and then from an AJAX call to /index.php. The list test runs the list stage, deals one open
 * product and checks its stored detail, variant images included. The import test stores a number
 * and a URL, then runs the detail stage twice. The last tests check URL classification and how the
 * task's URL is cut down and given a page parameter.
 */
using System.Collections.Generic;
using System.Linq;
using Imp_Collecting;
using Inf_Collecting;
using Xunit;
using Detail = Imp_Lightinthebox.Detail;

namespace Collectors.Tests
{
    public class LightintheboxTests
    {
        static readonly Imp_Lightinthebox.Collecte Collecte = Imp_Lightinthebox.Collecte.Instance;

        /// <summary>
        /// Runs before each test; Shop.Register skips a platform that is already registered.
        /// </summary>
        public LightintheboxTests()
        {
            Shop.Register(new Adapter<Detail>(), Collecte);
        }

        /// <summary>The list page holds some products; the rest come from the list's AJAX reply.</summary>
        [Fact]
        public void ListTaskStoresProductsAndDealFillsOne()
        {
            // Three held paths: the category page, the AJAX endpoint /index.php and one detail
            // page.
            using (new TestDatabase())
            using (var site = new ShopSite("www.lightinthebox.com", ("/c/dresses_5.html", "litb_list.html"),
                ("/index.php", "litb_ajax.html"), ("/en/p/summer-dress_p123.html", "litb_detail.html")))
            {
                // 1, 1 collects list page 1 only; the sort=new query is kept.
                var task = new Model_Task("Dresses", TaskState.NoStart, "https://www.lightinthebox.com/c/dresses_5.html?sort=new", 1, 1, true, 0, false, false);
                task.Add();
                var log = new List<string>();

                Assert.Equal(new[] { "100" }, Shop.CollectListPages(task, log));
                // Each list page costs two requests: the page with page=1 appended, then the AJAX
                // call. Its cid 5 matches the number in dresses_5.html, and its page matches the
                // list page.
                Assert.Equal(new[] { "/c/dresses_5.html?sort=new&page=1", "/index.php?main_page=info_check&action=get_ajax_category&cid=5&page=1" }, site.Requests);
                // The paging test shows the page itself yields one product, so the other comes
                // from the AJAX reply; both count toward page 1.
                Assert.Equal(new[] { "新增商品：PID=123", "新增商品：PID=456", "[Dresses]第1页共采集了2个产品" }, log);

                var products = Shop.OpenProducts<Detail>(task);
                Assert.Equal(new[] { "123", "456" }, products.Select(p => p.PID));
                var maxi = products[1];
                Assert.Equal("Maxi Dress", maxi.Name);
                Assert.Equal("29.99", maxi.PriceValue);
                var dress = products[0];
                Assert.Equal("Summer Dress", dress.Name);
                Assert.Equal("19.99", dress.PriceValue);
                Assert.Equal(UnitEnum.US, dress.Unit);

                // Deal fetched the dress's detail page last.
                task.Adapter.Deal(dress);
                Assert.Equal("/en/p/summer-dress_p123.html", site.Requests.Last());

                var stored = Detail.Find(dress.ObjectDBID);
                Assert.Equal("Summer Dress", stored.Name);
                // The detail price of 17.99 replaces the list's 19.99, while the name stays the
                // same.
                Assert.Equal("17.99", stored.PriceValue);
                Assert.Equal(UnitEnum.US, stored.Unit);
                Assert.Equal("Limited offer", stored.Sketch);
                Assert.Equal(new[] { "https://img.litb.com/1000x1000/a.jpg", "https://img.litb.com/1000x1000/b.jpg" }, stored.PageImages);
                Assert.Equal("Color", stored.Attributes.Single().Name);
                Assert.Equal(new[] { "Red", "Blue" }, stored.Attributes[0].Values);
                // Only the first variant has an image of its own.
                Assert.Equal(new[] { "https://img.litb.com/1000x1000/red.jpg" }, stored.Products[0].Images);
                // The second variant's Images is null, not an empty list.
                Assert.Null(stored.Products[1].Images);
                // Several values of one description key are joined, each followed by ";".
                Assert.Equal("Cotton;Linen;", stored.Description_Kv["Material"]);
                Assert.Equal("Hand wash", stored.Description_Text);
                Assert.Equal("Women>Dresses", stored.CategoryDetail);
                Assert.Equal("Dresses", stored.Category);
                Assert.Equal(new[] { "Dress", "Summer" }, stored.Keyword);
                Assert.NotNull(stored.CollectTime);
                // The dress now has a collect time, so only the maxi dress is still open.
                Assert.Single(Shop.OpenProducts<Detail>(task));
            }
        }

        /// <summary>
        /// An import file's line without "http" is a product number; a URL must be of the site. The
        /// products are then collected as a list task's are, a page with one image keeping it.
        /// </summary>
        [Fact]
        public void ImportedNumbersAndSiteUrlsAreCollected()
        {
            // The bare number 123 gives the path /en/p/_p123.html, with nothing before "_p". The
            // maxi dress's page has a single image.
            using (new TestDatabase())
            using (var site = new ShopSite("www.lightinthebox.com", ("/en/p/_p123.html", "litb_detail.html"), ("/en/p/maxi-dress_p456.html", "litb_detail_one.html")))
            {
                // This task has no list pages (0, 0); it only holds imported products.
                var task = new Model_Task("Ids", TaskState.NoStart, Collecte.GetDomainFromCountry(Collecte.GetAllCountry()[0]), 0, 0, true, 0, false, false);
                task.Add();
                var log = new List<string>();
                var lines = new[] { "123", "https://www.lightinthebox.com/en/p/maxi-dress_p456.html", "https://www.amazon.com/dp/B0001" };

                // A number and a site URL are taken; an Amazon URL is refused.
                Assert.Equal(new[] { true, true, false }, lines.Select(l => Collecte.ImportDetail(task, l, log.Add)).ToArray());
                // One message, for the refused line.
                Assert.Single(log);
                Assert.Equal(new[] { "123", "456" }, task.Adapter.GetProducts().Cast<Detail>().Select(d => d.PID));

                // Collected, and collected again as a new run of the task does.
                Shop.CollectDetails(task);
                Shop.CollectDetails(task);
                // EdtCollectTime reopens both products before each run: 2 products × 2 runs = 4
                // detail requests.
                Assert.Equal(4, site.Requests.Count);
                var dress = task.Adapter.GetProducts().Cast<Detail>().First();
                Assert.Equal("Summer Dress", dress.Name);
                Assert.Equal("Women>Dresses", dress.CategoryDetail);
                var maxi = task.Adapter.GetProducts().Cast<Detail>().Last();
                Assert.Equal("Maxi Dress", maxi.Name);
                // A page with only one image still gives it as the product's only page image.
                Assert.Equal(new[] { "https://img.litb.com/1000x1000/c.jpg" }, maxi.PageImages);
            }
        }

        [Fact]
        public void PageTypesAndUrlCheck()
        {
            Assert.True(Collecte.CheckFormURL("https://www.lightinthebox.com/c/dresses_5.html"));
            Assert.False(Collecte.CheckFormURL("https://www.amazon.com/"));
            // A detail path ends in _p and the product number.
            Assert.Equal(PageType.Detail, Collecte.GetPageTypeFormUrl("https://www.lightinthebox.com/en/p/summer-dress_p123.html"));
            Assert.Equal(PageType.List, Collecte.GetPageTypeFormUrl("https://www.lightinthebox.com/c/dresses_5.html"));
            // By category (list pages), then the mode of the products imported from a file.
            Assert.Equal(new[] { PageType.List, PageType.Detail }, Collecte.GetSupportedTaskMode().Select(Collecte.GetPageTypeTaskMode).ToArray());
        }

        /// <summary>
        /// Page i is "page=i" at the end of the query: a "/N.html" page path and a page parameter of
        /// the task's URL are dropped first; a URL without a query gets "?page=i". An AJAX reply
        /// without a product list leaves the page's own products.
        /// </summary>
        [Fact]
        public void ListPagesArePageParameters()
        {
            // Both category paths serve the list page, and this AJAX reply has no product list.
            using (new TestDatabase())
            using (var site = new ShopSite("www.lightinthebox.com", ("/c/dresses", "litb_list.html"), ("/c/dresses_5.html", "litb_list.html"), ("/index.php", "litb_ajax_none.html")))
            {
                var log = new List<string>();
                // The first URL has a /4.html page path and page=4, both dropped before paging;
                // the second has no query.
                foreach (var url in new[] { "https://www.lightinthebox.com/c/dresses/4.html?sort=new&page=4", "https://www.lightinthebox.com/c/dresses_5.html" })
                {
                    var task = new Model_Task("Dresses", TaskState.NoStart, url, 2, 3, false, 0, false, false);
                    task.Add();
                    // Pages 2 and 3 of each task report 50 and then 100.
                    Assert.Equal(new[] { "50", "100" }, Shop.CollectListPages(task, log));
                }
                // AJAX calls are left out. /c/dresses/4.html loses /4.html and page=4 but keeps
                // sort=new before &page=2 and &page=3; the bare URL gets ?page=2 and ?page=3.
                Assert.Equal(new[] { "/c/dresses?sort=new&page=2", "/c/dresses?sort=new&page=3", "/c/dresses_5.html?page=2", "/c/dresses_5.html?page=3" },
                             site.Requests.Where(r => !r.StartsWith("/index.php")));
                // Two tasks × two pages, each logging one product: the page's own, kept because
                // the AJAX reply has none.
                Assert.Equal(4, log.Count(l => l.EndsWith("页共采集了1个产品")));
            }
        }
    }
}
