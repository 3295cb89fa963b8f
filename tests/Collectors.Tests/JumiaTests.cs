using System.Collections.Generic;
using System.Linq;
using Imp_Collecting;
using Inf_Collecting;
using Xunit;
using Detail = Imp_Jumia.Detail;

namespace Collectors.Tests
{
    public class JumiaTests
    {
        static readonly Imp_Jumia.Collecte Collecte = Imp_Jumia.Collecte.Instance;

        /// <summary>
        /// Runs before each test; a platform that is already registered is skipped.
        /// </summary>
        public JumiaTests()
        {
            Shop.Register(new Adapter<Detail>(), Collecte);
        }

        [Fact]
        public void ListTaskStoresProductsAndDealFillsOne()
        {
            // One host serves both the catalog list and one detail page.
            using (new TestDatabase())
            using (var site = new ShopSite("www.jumia.com.ng",
                ("/catalog/", "jumia_list.html"), ("/acme-power-bank-123.html", "jumia_detail.html")))
            {
                // 1, 1 collects list page 1 only.
                var task = new Model_Task("Power", TaskState.NoStart, "https://www.jumia.com.ng/catalog/?q=power", 1, 1, true, 0, false, false);
                task.Add();
                var log = new List<string>();

                Assert.Equal(new[] { "100" }, Shop.CollectListPages(task, log));
                // Page 1 is page=1, appended after q=power.
                Assert.Equal(new[] { "/catalog/?q=power&page=1" }, site.Requests);
                // This collector's page summary puts the task name in brackets.
                Assert.Equal(new[] { "新增商品：PID=123", "新增商品：PID=456", "[Power]第1页共采集了2个产品" }, log);

                var products = Shop.OpenProducts<Detail>(task);
                Assert.Equal(new[] { "123", "456" }, products.Select(p => p.PID));
                var cable = products[1];
                Assert.Equal("USB Cable", cable.Name);
                Assert.Equal("900", cable.PriceValue);
                var bank = products[0];
                Assert.Equal("Power Bank", bank.Name);
                Assert.Equal("5900", bank.PriceValue);
                Assert.Equal(UnitEnum.NGN, bank.Unit);
                // The list gives a full detail URL on the Nigerian site.
                Assert.Equal("https://www.jumia.com.ng/acme-power-bank-123.html", bank.DetailUrl);

                task.Adapter.Deal(bank);
                // Deal requested that detail page last.
                Assert.Equal("/acme-power-bank-123.html", site.Requests.Last());

                var stored = Detail.Find(bank.ObjectDBID);
                Assert.Equal("Acme Power Bank & Cable", stored.Name);
                // The detail page's price replaces the list's 5900, with its thousands comma kept
                // as text.
                Assert.Equal("6,500", stored.PriceValue);
                Assert.Equal(UnitEnum.NGN, stored.Unit);
                Assert.Equal("Acme Store", stored.Shopname);
                Assert.Equal("Charges a phone twice.", stored.Sketch);
                Assert.Equal(new[] { "https://ng.jumia.is/p/1.jpg", "https://ng.jumia.is/p/2.jpg" }, stored.PageImages);
                Assert.Equal("Capacity", stored.Attributes.Single().Name);
                Assert.Equal(new[] { "10000mAh", "20000mAh" }, stored.Attributes[0].Values);
                // One attribute with two values, and two variants.
                Assert.Equal(2, stored.Products.Count);
                Assert.Equal(new Dictionary<string, string> { { "Weight", "200 g" }, { "Model", "PB-20" } }, stored.Description_Kv);
                Assert.Equal("Slim & light.", stored.Description_Text);
                Assert.Equal("Phones>Accessories>Power Banks", stored.CategoryDetail);
                // Category is the last step of CategoryDetail.
                Assert.Equal("Power Banks", stored.Category);
                Assert.Equal(new[] { "Power Bank", "Acme" }, stored.Keyword);
                Assert.NotNull(stored.CollectTime);
                // Only the cable is still open once the bank has a collect time.
                Assert.Single(Shop.OpenProducts<Detail>(task));
            }
        }

        /// <summary>A line without "http" is a product's name in the Nigerian shop's URLs; a URL must be of a Jumia site.</summary>
        [Fact]
        public void ImportDetailTakesNamesAndJumiaUrls()
        {
            using (new TestDatabase())
            {
                // This task has no list pages (0, 0); it only holds the imported products.
                var task = new Model_Task("Ids", TaskState.NoStart, Collecte.GetDomainFromCountry(Collecte.GetAllCountry()[0]), 0, 0, true, 0, false, false);
                task.Add();
                var log = new List<string>();
                var lines = new[] { "acme-power-bank-123", "https://www.jumia.co.ke/usb-cable-456.html", "https://www.konga.com/usb-cable-456.html" };

                // A product name is taken, and so is a URL of the Kenyan Jumia site; another
                // shop's URL is refused.
                Assert.Equal(new[] { true, true, false }, lines.Select(l => Collecte.ImportDetail(task, l, log.Add)).ToArray());
                // One message, for the one refused line.
                Assert.Single(log);
                Assert.Equal(new[] { "https://www.jumia.com.ng/acme-power-bank-123.html", "https://www.jumia.co.ke/usb-cable-456.html" },
                             task.Adapter.GetProducts().Cast<Detail>().Select(d => d.DetailUrl));
            }
        }

        [Fact]
        public void PageTypesAndUrlCheck()
        {
            // A list URL passes the check as well as a detail page does.
            Assert.True(Collecte.CheckFormURL("https://www.jumia.com.ng/catalog/?q=power"));
            Assert.False(Collecte.CheckFormURL("https://www.konga.com/"));
            Assert.Equal(PageType.Detail, Collecte.GetPageTypeFormUrl("https://www.jumia.com.ng/acme-power-bank-123.html"));
            Assert.Equal(PageType.List, Collecte.GetPageTypeFormUrl("https://www.jumia.com.ng/catalog/?q=power"));
            // Product lists, detail pages imported from a file.
            Assert.Equal(new[] { PageType.List, PageType.Detail }, Collecte.GetSupportedTaskMode().Select(Collecte.GetPageTypeTaskMode).ToArray());
        }

        /// <summary>
        /// Page i is "page=i", written over a page parameter (and what follows it) or added, after a
        /// "?" for a URL without a query.
        /// </summary>
        [Fact]
        public void ListPagesArePageParameters()
        {
            using (new TestDatabase())
            using (var site = new ShopSite("www.jumia.com.ng", ("/catalog/", "jumia_list.html")))
            {
                var log = new List<string>();
                // The first URL has page=7 followed by sort=new; the second has no query.
                foreach (var url in new[] { "https://www.jumia.com.ng/catalog/?q=power&page=7&sort=new", "https://www.jumia.com.ng/catalog/" })
                {
                    var task = new Model_Task("Power", TaskState.NoStart, url, 2, 3, false, 0, false, false);
                    task.Add();
                    // Each task covers pages 2 and 3 and reports 50 and then 100.
                    Assert.Equal(new[] { "50", "100" }, Shop.CollectListPages(task, log));
                }
                // page=2 and page=3 are written over "page=7&sort=new", so sort=new is dropped;
                // the bare catalog path gets "?&page=…".
                Assert.Equal(new[] { "/catalog/?q=power&page=2", "/catalog/?q=power&page=3", "/catalog/?&page=2", "/catalog/?&page=3" }, site.Requests);
            }
        }
    }
}
