/*
 * Turns Globalsources list pages into product records. One entry point handles a single page that
 * has already been fetched. The other walks the task's page range, rewrites task.IsUrl for each
 * page and fetches it with Global_Fun.GetHtml. Both paths go through GetProductsFromListPage,
 * which cuts the HTML into product blocks. GetProductByCutPage then slices fields out of each
 * block by attribute marks, and every product found becomes a Detail tied to the task.
 */
using Inf_Collecting;
using Inf_Globalsources;
using Sy;
using Sy.Net;
using Sy.Threading;
using Sy.UI;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Imp_Globalsources
{
    public class ListPageSlover : SingletonObject<ListPageSlover>, INF_ListPageSlover
    {
        /// <summary>
        /// Handles one page that is already loaded, and logs the product count only when it is
        /// positive.
        /// </summary>
        public void DealListPage(Model_Task Task, string Html, string DomHtml, Action<string> UILog)
        {
            var count = GetProductsFromListPage(Task, Html, DomHtml, UILog);
            if (count > 0)
                UILog(string.Format("{0}共采集了{1}个产品", Task.Name, count));
        }

        public bool DealListPage(Model_Task task, Action<string> UILog, Action<string> Process,object lst)
        {
            // The loop changes task.IsUrl in place, so each page builds on the previous rewrite.
            // If PageEnd is below PageStart, nothing is fetched and the method returns true.
            for (int i = task.PageStart; i <= task.PageEnd; i++)
            {
                string prodNo = "&prodNo=";
                string end = "&";
                // When a prodNo value is present, the old value read by Mid between "&prodNo=" and
                // "&" is replaced with 80 times the page number. Page 3, for example, gives
                // "&prodNo=240&".
                if (task.IsUrl.Contains(prodNo)) {
                    Sy.String url = task.IsUrl;
                    string _prodNo = url.Mid(prodNo, end);
                    task.IsUrl = task.IsUrl.Replace(prodNo + _prodNo + end, string.Format("{0}{1}{2}", prodNo, 80 * i, end));
                }
                else
                {
                    string key = "?";
                    if (!task.IsUrl.Contains(key)) task.IsUrl += key;
                    // After the insertion the URL holds "?&prodNo=80&..." for page 1, which
                    // contains "&prodNo=", so every later page goes through the replace branch
                    // above.
                    if (task.IsUrl.Contains(key)) {
                        var _index = task.IsUrl.IndexOf(key);
                        // Without prodNo, the parameter is inserted just after "?", which a URL
                        // without a query gets first.
                        task.IsUrl = task.IsUrl.Insert(_index + 1, string.Format("{0}{1}{2}", prodNo, 80 * i, end));
                    }
                }
                string Url = task.IsUrl;
                MultiThread.SetSafePoint();
                string Html = Global_Fun.GetHtml(Url);
                // An empty response is dumped for debugging, and the method returns false, which
                // skips all remaining pages and progress reports.
                if (string.IsNullOrEmpty(Html))
                {
                    Debug.PrintXHRtoFile("Globalsources:GetListProductError", Html, Url);
                    return false;
                }
                else
                {
                    // No DOM HTML exists for a fetched page, so an empty string is passed.
                    int count = GetProductsFromListPage(task, Html, "", UILog);
                    if (count > 0)
                        UILog(string.Format("{0}第{1}页共采集了{2}个产品", task.Name, i, count));
                }
                // Progress is an integer percentage. With pages 1 to 4, page 2 reports 2*100/4 =
                // 50 and the last page reports 100.
                Process(((i - task.PageStart + 1) * 100 / (task.PageEnd - task.PageStart + 1)).ToString());
            }
            return true;
        }
        public int GetProductsFromListPage(Model_Task task, string Html, string DomHtml, Action<string> UILog)
        {
            if (string.IsNullOrEmpty(Html))
            {
                return 0;
            }
            else
            {
                string Mark = "image_table_row";
                if (!Html.Contains(Mark))
                    return 0;
                else
                {
                    // Piece 0 is the text before the first marker and is skipped; each later piece
                    // is treated as one product block.
                    var ParData = Html.Split(new string[] { Mark }, StringSplitOptions.None);
                    var Products = new List<INF_Product>();
                    for (int i = 1; i < ParData.Length; i++)
                    {
                        var product = GetProductByCutPage(ParData[i], UILog);
                        if (product != null) Products.Add(product);
                    }
                    // When no block yields a product, the error is logged and both HTML versions
                    // are saved with the task URL for inspection.
                    if (Products == null || Products.Count <= 0)
                    {
                        UILog("解析Deal_Globalsources:Error#72");
                        Debug.PrintHtmltoFile("Deal_Globalsources_Html#73", Html, task.IsUrl);
                        Debug.PrintHtmltoFile("Deal_Globalsources_DomHtml#74", DomHtml, task.IsUrl);
                    }
                    else
                    {
                        foreach (var item in Products)
                        {
                            // Each parsed product becomes a Detail for the task, and the returned
                            // count equals the number of Details created.
                            new Detail(task, item, null);
                        }
                    }
                    return Products.Count;
                }
            }
        }

        public INF_Product GetProductByCutPage(string ProductItem, Action<string> UILog)
        {
            VELVERO.DetailSimple detail = new VELVERO.DetailSimple();
            string urlMark = "href=\"";
            if (!ProductItem.Contains(urlMark))
                return null;
            else
            {
                // The URL is the value of the first href attribute in the block, cut at the next
                // double quote. A block without href gives null and is dropped by the caller.
                detail.URL = ProductItem.Split(new string[] { urlMark }, StringSplitOptions.None)[1].Split('"')[0];
                string titleMark = "title=\"";
                if (!ProductItem.Contains(titleMark))
                {
                    detail.Title = "";
                }
                else
                    detail.Title = ProductItem.Split(new string[] { titleMark }, StringSplitOptions.None)[1].Split('"')[0];
                string mark = "<em class=\"image_FOB\" title=\"";
                if (!ProductItem.Contains(mark))
                { detail.Price = ""; }
                else
                {
                    string priceText = ProductItem.Split(new string[] { mark }, StringSplitOptions.None)[1].Split('"')[0];
                    // A price range keeps only the part after the first '-', and every stored
                    // price starts with "US$". For example, "1.5-2.3" and "US$1.5-2.3" both become
                    // "US$2.3", and "2.3" becomes "US$2.3".
                    if (!priceText.StartsWith("US$"))
                    {
                        char rangeSeparator = '-';
                        if (!priceText.Contains(rangeSeparator))
                            detail.Price = "US$" + priceText;
                        else
                            detail.Price = "US$" + priceText.Split(rangeSeparator)[1];
                    }
                    else
                    {
                        char rangeSeparator = '-';
                        if (!priceText.Contains(rangeSeparator))
                            detail.Price = priceText;
                        else
                            detail.Price = "US$" + priceText.Split(rangeSeparator)[1];
                    }
                }
                mark = "<p class=\"image_info_item\"><em class=\"image_MOQ\" title=\"";
                if (!ProductItem.Contains(mark))
                {
                    detail.MinOrder = "";
                }
                else
                    detail.MinOrder = ProductItem.Split(new string[] { mark }, StringSplitOptions.None)[1].Split('"')[0];
                
                string PID = "";
                Sy.String detailUrl = detail.URL;
                // The PID is only written to the log. It is taken with Mid from between "/sm/" and
                // ".htm", and stays empty when the URL lacks either mark.
                if (detailUrl.ContainsAll(new string[] { "/sm/", ".htm" }))
                { PID = detailUrl.Mid("/sm/", ".htm"); }
                UILog("新增商品：PID=" + PID);
                return detail;
            }
        }
    }
}
