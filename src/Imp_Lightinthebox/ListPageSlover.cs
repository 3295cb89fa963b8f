/*
 * Turns Lightinthebox list pages into product imports, from HTML handed in or fetched page by page
 * over the task's range. GetProductsFromListPage cuts the body after </head> into product blocks
 * and reads each one's URL, title and price. It may append products from a JSON category reply,
 * then hands every product to a new Detail and returns the count for logging and progress.
 */
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using Inf_Collecting;
using Inf_Lightinthebox;
using Sy;
using Sy.Data;
using Sy.Text;

using VELVERO;

using VELVERO.Lightinthebox;

namespace Imp_Lightinthebox
{
    public class ListPageSlover : SingletonObject<ListPageSlover>, INF_ListPageSlover
    {
        public void DealListPage(Model_Task Task, string Html, string DomHtml, System.Action<string> UILog)
        {
            int count = GetProductsFromListPage(Task, Html, DomHtml, UILog);
            // A zero count is not reported here; the parser already logs its own error for an
            // empty result.
            if (count > 0) UILog(string.Format("{0}共采集了{1}个产品", Task.Name, count));
        }

        /// <summary>
        /// Strips an optional "/N.html" segment only when a query follows:
        /// ".../c/dress/3.html?sort=1" becomes ".../c/dress?sort=1"; RemovePageParam then deletes
        /// any "&amp;page=N" so the new number can be appended.
        /// </summary>
        readonly Regex ReplaceUrlPage = new Regex(@"(/\d{1,4}\.html)?\?");
        readonly Regex RemovePageParam = new Regex(@"&page=\d{1,4}");
        public bool DealListPage(Model_Task task, System.Action<string> UILog, System.Action<string> Process, object lst)
        {
            // If PageEnd is below PageStart the loop never runs and the call returns true with
            // nothing fetched.
            for (int i = task.PageStart; i <= task.PageEnd; i++)
            {
                // Both rewrites start from the untouched task URL each pass, so only one "&page="
                // ever ends up in the request ("?page=" for a URL without a query).
                var IsUrl = ReplaceUrlPage.Replace(task.IsUrl, "?");
                IsUrl = RemovePageParam.Replace(IsUrl, "") + string.Format(IsUrl.Contains("?") ? "&page={0}" : "?page={0}", i);
                Sy.Threading.MultiThread.SetSafePoint();
                var Html = Global_Fun.GetHtml(IsUrl);
                // An empty page stops the whole run with false; products from earlier pages have
                // already been imported.
                if (string.IsNullOrEmpty(Html))
                {
                    UILog("获取列表页为空！");
                    Sy.Debug.PrintXHRtoFile("Lightinthebox:GetListProductError", Html, IsUrl);
                    return false;
                }
                int count = GetProductsFromListPage(task, Html, "", UILog);
                if (count > 0) UILog(string.Format("[{0}]第{1}页共采集了{2}个产品", task.Name, i, count));
                // Integer percent of pages done: with pages 1 to 4, page 1 reports 25 and page 4
                // reports 100; the divisor is at least 1 whenever the loop runs.
                Process(((i - task.PageStart + 1) * 100 / (task.PageEnd - task.PageStart + 1)).ToString());
            }
            return true;
        }

        public int GetProductsFromListPage(Model_Task task, string html, string DomHtml, System.Action<string> UILog)
        {
            if (string.IsNullOrEmpty(html))
            {
                return 0;
            }
            string head = @"</head>";

            if (!html.Contains(head)) return 0;

            html = html.Split(new string[] { head }, System.StringSplitOptions.None)[1];
            string step = @"widget item-new tips-hooker height-";

            if (!html.Contains(step)) return 0;

            var itemBlocks = html.Split(new string[] { step }, System.StringSplitOptions.None);
            var Lst = new List<INF_Product>();
            // Block 0 is the text before the first item marker, so parsing starts at 1; every
            // later block yields a product, even one with no link.
            for (int i = 1; i < itemBlocks.Length; i++)
            {
                Lst.Add(GetProductByCutPage(itemBlocks[i], UILog));
            }

            string ajax = "data-parameter";
            string ajaxline = "\" >";
            // Optional second batch: the unescaped data-parameter text inside its first quotes
            // becomes the ajax URL's query suffix; a failed fetch is only dumped to a debug file,
            // keeping products already cut.
            if (html.Contains(ajax) && html.Contains(ajaxline))
            {
                String htmlText = html;
                string ajaxUrl = Sy.Text.Encode.RemoveEscape_HTML(htmlText.Mid(ajax, ajaxline));
                if (ajaxUrl.Contains('"'))
                {
                    ajaxUrl = ajaxUrl.Split('"')[1];
                    ajaxUrl = "https://www.lightinthebox.com/index.php?main_page=info_check&action=get_ajax_category" + ajaxUrl;
                    var ajaxHtml = Global_Fun.GetHtml(ajaxUrl);
                    if (string.IsNullOrEmpty(ajaxHtml))
                    {
                        Sy.Debug.PrintXHRtoFile("Lightinthebox:GetAjaxListProductError", ajaxHtml, ajaxUrl);
                    }
                    else
                    {
                        GetAjaxList(ajaxHtml, Lst, UILog);
                    }
                }
            }

            // Lst is never null here; an empty result logs an error and dumps both HTML inputs
            // against the task URL.
            if (Lst == null || Lst.Count <= 0)
            {
                UILog("解析Deal_Lightinthebox:Error#100");
                Debug.PrintHtmltoFile("Deal_Lightinthebox_Html#101", html, task.IsUrl);
                Debug.PrintHtmltoFile("Deal_Lightinthebox_DomHtml#102", DomHtml, task.IsUrl);
            }
            else
            {
                foreach (var item in Lst)
                {
                    // Each product is imported by constructing a Detail from it; nothing is read
                    // back.
                    new Detail(task, item, null);
                }
            }
            return Lst.Count;
        }
        private INF_Product GetProductByCutPage(string ProductItem, System.Action<string> UILog)
        {
            DetailSimple pItem = new DetailSimple();
            string urlStep = "href=\"";
            // Each field is the text after the first marker up to the next quote (price: up to the
            // next '<'); a missing marker leaves it empty.
            if (!ProductItem.Contains(urlStep)) pItem.URL = ""; else pItem.URL = ProductItem.Split(new string[] { urlStep }, System.StringSplitOptions.None)[1].Split('"')[0];

            string pid = "";
            String url = pItem.URL;
            // The pid is used only for the log line and stays empty unless the URL contains both
            // "_p" and ".html".
            if (url.ContainsAll("_p", ".html"))
            {
                pid = url.Mid("_p", ".html");
            }
            string titleStep = "title=\"";
            if (!ProductItem.Contains(titleStep)) pItem.Title = ""; else pItem.Title = ProductItem.Split(new string[] { titleStep }, System.StringSplitOptions.None)[1].Split('"')[0];
            string priceStep = "class=\"list-price\">";
            if (!ProductItem.Contains(priceStep)) pItem.Price = ""; else pItem.Price = ProductItem.Split(new string[] { priceStep }, System.StringSplitOptions.None)[1].Split('<')[0];

            UILog("新增商品：PID=" + pid);
            return pItem;
        }

        private void GetAjaxList(string html, List<INF_Product> Lst, System.Action<string> UILog)
        {
            // Unparseable JSON, or a reply without a product list, adds nothing.
            var ajaxJson = JsonObject.DeserializeSafety<Cls_AjaxJson>(html);
            if (ajaxJson == null || ajaxJson.product_list == null)
            {
                return;
            }

            var productList = ajaxJson.product_list;

            foreach (var item in productList)
            {
                DetailSimple pItem = new DetailSimple();
                pItem.URL = item.prod_url;
                // Titles in the JSON are Java-escaped and a missing price becomes an empty string;
                // the URL is taken as given.
                pItem.Title = Sy.Text.Encode.RemoveEscape_Java(item.title);
                pItem.Price = item.products_price ?? "";
                Lst.Add(pItem);
                string pid = "";
                String url = pItem.URL;
                if (url.ContainsAll("_p", ".html"))
                {
                    pid = url.Mid("_p", ".html");
                }
                UILog("新增商品：PID=" + pid);
            }
        }

    }
}
