/*
 * Exercises the Flipkart collector inside a TestDatabase, against a local ShopSite that serves
 * saved HTML and records request paths. It covers the list pass, the detail pass for open
 * products, file imports, URL classification and page parameters. Unlike the Amazon tests, each
 * test that collects registers its own Adapter with the Collecte instance at its start. The first
 * test calls the adapter step by step: Clear, DealListPage, EdtCollectTime, a query for products
 * with a null CollectTime, then Deal on one of them.
 */
using System.Collections.Generic;
using System.Linq;
using Imp_Collecting;
using Inf_Collecting;
using Sy.Data;
using Xunit;
using Detail = Imp_Flipkart.Detail;

namespace Collectors.Tests
{
    public class FlipkartTests
    {
        [Fact]
        public void ListTaskStoresProductsAndDealFillsOne()
        {
            // Registered inside the test, before the database is opened; the URL check test needs
            // no registration.
            Shop.Register(new Adapter<Detail>(), Imp_Flipkart.Collecte.Instance);
            using (new TestDatabase())
            using (var site = new ShopSite("www.flipkart.com",
                ("/search", "flipkart_list.html"), ("/nova-phone/p/itm1", "flipkart_detail.html")))
            {
                var task = new Model_Task("Phones", TaskState.NoStart, "https://www.flipkart.com/search?q=nova", 1, 1, true, 0, false, false);
                task.Add();
                var log = new List<string>();
                var progress = new List<string>();

                // As the program's collect routine: the list pages, then each product without a collect time.
                var adapter = task.Adapter;
                adapter.Clear();
                // The first callback receives each progress string, ignoring its flag, and the
                // second collects log lines. True means the list pass succeeded.
                Assert.True(adapter.DealListPage((p, isState) => progress.Add(p), log.Add, null));
                Assert.Equal(new[] { "/search?q=nova&page=1" }, site.Requests);
                Assert.Equal(new[] { "100" }, progress);

                // Both list products are stored. After EdtCollectTime, the query for a null
                // CollectTime still returns both of them.
                Assert.Equal(2, adapter.GetProductsCount());
                adapter.EdtCollectTime();
                // Selects this task's products that have no collect time; after Deal, this set
                // shrinks to one.
                var open = new SqlCondition { Where = new WhereCondition("Task", task).Add("CollectTime", null) };
                var products = adapter.GetProductsByCondition(open).Cast<Detail>().ToList();
                // The PID is matched in lower case, although the pid in the detail URL is MOBA1.
                var max = products.Single(p => p.PID == "mobb2");
                Assert.Equal("Nova Max 128 GB", max.Name);
                Assert.Equal("14999", max.PriceValue);
                Assert.Equal(UnitEnum.INR, max.Unit);
                var phone = products.Single(p => p.PID == "moba1");
                // The detail URL keeps its pid and lid query, and Deal requests that full path and
                // query.
                Assert.Equal("https://www.flipkart.com/nova-phone/p/itm1?pid=MOBA1&lid=L1", phone.DetailUrl);

                adapter.Deal(phone);
                Assert.Contains("/nova-phone/p/itm1?pid=MOBA1&lid=L1", site.Requests);

                var stored = Detail.Find(phone.ObjectDBID);
                Assert.Equal("Nova Phone 64 GB (Black)", stored.Name);
                // The detail price keeps its thousands separator, as in "1,199", while list prices
                // are plain digits such as "14999".
                Assert.Equal("1,199", stored.PriceValue);
                Assert.Equal(UnitEnum.INR, stored.Unit);
                Assert.Equal(new[] { "https://rukminim1.flixcart.com/image/1500/1500/a.jpeg", "https://rukminim1.flixcart.com/image/1500/1500/b.jpeg" }, stored.PageImages);
                Assert.Equal(new[] { "Color", "Storage" }, stored.Attributes.Select(a => a.Name));
                Assert.Equal(new[] { "Black", "Blue" }, stored.Attributes[0].Values);
                Assert.Equal(2, stored.Products.Count);
                Assert.Equal("Nova", stored.Description_Kv["Brand"]);
                // Specification pairs are written to Sketch as name:value.
                Assert.Equal("RAM:4 GB", stored.Sketch);
                Assert.Equal("Home>Mobiles", stored.CategoryDetail);
                Assert.Equal(new[] { "Nova", "Phone" }, stored.Keyword);
                Assert.NotNull(stored.CollectTime);
                // Deal set the phone's collect time, so only the other product is still open.
                Assert.Single(adapter.GetProductsByCondition(open));
            }
        }

        /// <summary>
        /// An import file's line without "http" is a path on the site; a URL must be a product page
        /// (/p/) of the site. The products are then collected as a list task's are.
        /// </summary>
        [Fact]
        public void ImportedPathsAndProductUrlsAreCollected()
        {
            var collecte = Imp_Flipkart.Collecte.Instance;
            Shop.Register(new Adapter<Detail>(), collecte);
            using (new TestDatabase())
            using (var site = new ShopSite("www.flipkart.com", ("/nova-phone/p/itm1", "flipkart_detail.html"), ("/nova-max/p/itm2", "flipkart_detail.html")))
            {
                var task = new Model_Task("Ids", TaskState.NoStart, collecte.GetDomainFromCountry(collecte.GetAllCountry()[0]), 0, 0, true, 0, false, false);
                task.Add();
                var log = new List<string>();
                var lines = new[] { "nova-phone/p/itm1?pid=MOBA1&lid=L1", "https://www.flipkart.com/nova-max/p/itm2?pid=MOBB2&lid=L2",
                                    "https://www.flipkart.com/search?q=nova", "https://www.amazon.in/p/1", "http://www.flipkart.com/nova-max/p/itm2?pid=MOBB3&lid=L3" };

                // The search URL, which is not a /p/ page, and the other site's URL are rejected
                // and logged, giving two log lines. The http URL is accepted.
                Assert.Equal(new[] { true, true, false, false, true }, lines.Select(l => collecte.ImportDetail(task, l, log.Add)).ToArray());
                Assert.Equal(2, log.Count);
                Assert.Equal(new[] { "https://www.flipkart.com/nova-phone/p/itm1?pid=MOBA1&lid=L1", "https://www.flipkart.com/nova-max/p/itm2?pid=MOBB2&lid=L2",
                                     "http://www.flipkart.com/nova-max/p/itm2?pid=MOBB3&lid=L3" },
                             task.Adapter.GetProducts().Cast<Detail>().Select(d => d.DetailUrl));

                // The imported products are collected, and collected again as a new run of the task does.
                Shop.CollectDetails(task);
                // Two passes over three products make six requests, so the second pass fetches
                // every product again, not only those left open.
                Shop.CollectDetails(task);
                Assert.Equal(6, site.Requests.Count);
                // Both detail paths serve the same file, so the first product shows the fields
                // parsed from it.
                var phone = task.Adapter.GetProducts().Cast<Detail>().First();
                Assert.Equal("Nova Phone 64 GB (Black)", phone.Name);
                Assert.Equal("RAM:4 GB", phone.Sketch);
                Assert.Equal("Home>Mobiles", phone.CategoryDetail);
            }
        }

        [Fact]
        public void PageTypesAndUrlCheck()
        {
            var collecte = Imp_Flipkart.Collecte.Instance;
            Assert.True(collecte.CheckFormURL("https://www.flipkart.com/search?q=nova"));
            Assert.False(collecte.CheckFormURL("https://www.amazon.in/"));
            // A /p/ path counts as a detail page even with a lower-case pid.
            Assert.Equal(PageType.Detail, collecte.GetPageTypeFormUrl("https://www.flipkart.com/nova-phone/p/itm1?pid=moba1"));
            Assert.Equal(PageType.List, collecte.GetPageTypeFormUrl("https://www.flipkart.com/search?q=nova"));
            // Flipkart offers two task modes, one for lists and one for details, where Amazon
            // offers four.
            Assert.Equal(new[] { PageType.List, PageType.Detail }, collecte.GetSupportedTaskMode().Select(collecte.GetPageTypeTaskMode).ToArray());
        }

        /// <summary>
        /// Page i is "page=i", written over a page parameter (what follows it is dropped) or added,
        /// after a "?" for a URL without a query.
        /// </summary>
        [Fact]
        public void ListPagesArePageParameters()
        {
            Shop.Register(new Adapter<Detail>(), Imp_Flipkart.Collecte.Instance);
            using (new TestDatabase())
            using (var site = new ShopSite("www.flipkart.com", ("/search", "flipkart_list.html")))
            {
                var log = new List<string>();
                foreach (var url in new[] { "https://www.flipkart.com/search?q=nova&page=7&sort=new", "https://www.flipkart.com/search" })
                {
                    var task = new Model_Task("Phones", TaskState.NoStart, url, 2, 3, false, 0, false, false);
                    task.Add();
                    // Progress for pages 2 to 3 is 50 and then 100, since each finished page adds
                    // its share of the two.
                    Assert.Equal(new[] { "50", "100" }, Shop.CollectListPages(task, log));
                }
                // site.Requests gathers the paths of both tasks in order; "sort=new" after the
                // overwritten page parameter is gone.
                Assert.Equal(new[] { "/search?q=nova&page=2", "/search?q=nova&page=3", "/search?page=2", "/search?page=3" }, site.Requests);
            }
        }
    }
}
