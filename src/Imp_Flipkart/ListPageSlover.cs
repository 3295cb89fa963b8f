/*
 * Collects product cards from Flipkart list pages. The paged overload rewrites the task URL for
 * each page from PageStart to PageEnd and downloads it. Both overloads feed the HTML into
 * GetProductsFromListPage, which splits it at a card anchor marker and pulls fields out with
 * SpliterPara. It creates a Detail for each card that has a title and a price. task.IsUrl is
 * changed in place and stays at the last page requested.
 */
using Inf_Collecting;
using Inf_Flipkart;
using Sy;
using Sy.Data;
using Sy.Text;
using Sy.Threading;
using System;
using System.Collections.Generic;
using System.Linq;
using VELVERO;

namespace Imp_Flipkart
{
    public class ListPageSlover : SingletonObject<ListPageSlover>, INF_ListPageSlover
    {
        public void DealListPage(Model_Task Task, string Html, string DomHtml, Action<string> UILog)
        {
            // DomHtml is only used for the debug dump when no card parses.
            int count = GetProductsFromListPage(Task, Html, DomHtml, UILog);
            if (count > 0)
                UILog(string.Format("{0}共采集了{1}个产品", Task.Name, count));
        }

        public bool DealListPage(Model_Task task, Action<string> UILog, Action<string> Process, object lst)
        {
            // Both bounds are inclusive; if PageStart is above PageEnd nothing is fetched and the
            // method returns true.
            for (int i = task.PageStart; i <= task.PageEnd; i++)
            {
                // Everything from "page=" onward is dropped before the new page number is
                // appended, so parameters after it are lost. For example, "?q=x&page=2&s=y"
                // becomes "?q=x&page=3"; a URL without a query gets "?page=".
                var pageParam = "page=";
                if (task.IsUrl.Contains(pageParam))
                {
                    var parts = task.IsUrl.Split(new string[] { pageParam }, System.StringSplitOptions.None);
                    task.IsUrl = string.Format("{0}page={1}", parts[0], i);
                }
                else
                    task.IsUrl = string.Format("{0}{1}page={2}", task.IsUrl, task.IsUrl.Contains("?") ? "&" : "?", i);
                string URL = task.IsUrl;
                MultiThread.SetSafePoint();

                string html = Global_Fun.GetHtml(URL);
                // One empty download ends the whole run with false; Details created for earlier
                // pages are not undone.
                if (string.IsNullOrEmpty(html))
                {
                    Debug.PrintXHRtoFile("Flipkart:GetListProductError", html, URL);
                    return false;
                }

                // No DOM snapshot exists for fetched pages, so an empty string is passed.
                int count = GetProductsFromListPage(task, html, "", UILog);
                if (count > 0)
                    UILog(string.Format("{0}第{1}页共采集了{2}个产品", task.Name, i, count));

                // Integer percentage of pages done, e.g. pages 3 to 6: after page 4, (2*100)/4 =
                // 50; the divisor is at least 1 whenever the loop runs.
                Process((((i - task.PageStart + 1) * 100) / (task.PageEnd - task.PageStart + 1)).ToString());
            }

            return true;
        }

        public int GetProductsFromListPage(Model_Task task, string Html, string DomHtml, Action<string> UILog)
        {
            if (string.IsNullOrEmpty(Html))
                return 0;

            // The first marker wins when both appear, so a page is parsed with one layout only.
            string starter = "<a class=\"_3dqZjq\"";
            string starter1 = "<a class=\"Zhf2z-\"";
            List<string> lst;
            if (Html.Contains(starter))
            {
                // Segment 0 is the text before the first card; it goes through the same checks and
                // is kept only if it yields a title and a price.
                lst = Html.Split(new string[] { starter }, StringSplitOptions.None).ToList();
            }
            else if (Html.Contains(starter1))
            {
                lst = Html.Split(new string[] { starter1 }, StringSplitOptions.None).ToList();
            }
            else
            {
                return 0;
            }

            var Products = new List<INF_Product>();
            foreach (var item in lst)
            {
                var ProItem = (Sy.String)item;
                var ProTitle = SpliterPara(ProItem, @"title=""", @"""");
                // Because the host is always prefixed, ProUrl is never empty, so the check below
                // depends on title and price alone; a missing href leaves just the host.
                var ProUrl = "https://www.flipkart.com" + SpliterPara(ProItem, @"href=""", @"""");
                var ProUrlHead = "pid=";
                var ProUrlTail = "&";
                var ProPID = @"";
                if (((Sy.String)ProUrl).ContainsAll(new string[] { ProUrlHead, ProUrlTail }))
                {
                    // The PID is the text between "pid=" and the next "&", e.g. "?pid=ABC&lid=X"
                    // gives "ABC"; it is only written to the log.
                    ProPID = ((Sy.String)ProUrl).Mid(ProUrlHead, ProUrlTail);
                }
                var ProOffValue = SpliterPara(ProItem, @"<div class=""VGWI6T""><span>", @"</span>");
                if (string.IsNullOrEmpty(ProOffValue))
                {
                    ProOffValue = SpliterPara(ProItem, @"<div class=""VGWI6T""><span>", @"</span>");
                }
                var ProCategory = SpliterPara(ProItem, @"<div class=""_2B_pmu"">", @"</div>");
                var ProPrice = SpliterPara(ProItem, @"<div class=""_1vC4OE"">", @"</div>");
                // Cards missing a title or a price block are skipped silently.
                if (!string.IsNullOrEmpty(ProTitle) && !string.IsNullOrEmpty(ProUrl) && !string.IsNullOrEmpty(ProPrice))
                {
                    if (string.IsNullOrEmpty(ProCategory))
                    {
                        // Turns a missing category into an empty string; the discount text may
                        // still be null.
                        ProCategory = "";
                    }
                    // Unescaping runs after extraction so the markers match the raw HTML; price
                    // and discount are kept as found.
                    ProUrl = Encode.RemoveEscape_HTML(ProUrl);
                    ProCategory = Encode.RemoveEscape_HTML(ProCategory);
                    ProTitle = Encode.RemoveEscape_HTML(ProTitle);
                    Products.Add(new DetailSimple(ProUrl, ProTitle, ProPrice, ProCategory, ProOffValue));
                    UILog(string.Format("新增商品：PID={0}", ProPID));
                }
            }

            // Products is never null here; zero cards logs an error and dumps both HTML strings
            // keyed by the task URL.
            if (Products == null || Products.Count <= 0)
            {
                UILog("解析Deal_Flipkart:Error#104");
                Debug.PrintHtmltoFile("Deal_Flipkart_Html#105", Html, task.IsUrl);
                Debug.PrintHtmltoFile("Deal_Flipkart_DomHtml#106", DomHtml, task.IsUrl);
            }
            //预采集
            else
            {
                foreach (var item in Products)
                {
                    // Each summary becomes a Detail tied to the task; the objects are not kept
                    // here.
                    new Detail(task, item, null);
                }
            }
            // Callers log this count only when it is above zero.
            return Products.Count;
        }

        public string SpliterPara(Sy.String ProItem, string SpliterS, string SpliterE)
        {
            // Null when the start marker is absent; Mid decides what happens when the end marker
            // is missing.
            if (ProItem.Contains(SpliterS))
            {
                return ProItem.Mid(SpliterS, SpliterE);
            }
            return null;
        }
    }
}
