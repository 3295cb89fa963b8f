/*
 * Scrapes search or list pages into product rows. One entry point parses a page it is given; the
 * other walks the task's page range, rewriting the task URL for each page, fetching it and
 * reporting progress. GetProductsFromListPage splits the HTML into product cards and uses
 * SpliterPara to pull the title, price, shop, URL and id from each. Each complete card becomes a
 * stored Detail, and a page that yields none is logged and dumped for debugging.
 */
using Inf_Collecting;
using Inf_JD;
using Sy;
using Sy.Data;
using Sy.IO;
using Sy.Text;
using Sy.Threading;
using System;
using System.Collections.Generic;
using System.Linq;
using VELVERO;

namespace Imp_JD
{
    public class ListPageSlover : SingletonObject<ListPageSlover>, INF_ListPageSlover
    {
        public void DealListPage(Model_Task Task, string Html, string DomHtml, Action<string> UILog)
        {
            int count = GetProductsFromListPage(Task, Html, DomHtml, UILog);
            // The count is logged only when products were found; an empty result is already logged
            // inside the parser.
            if (count > 0) UILog(string.Format("{0}共采集了{1}个产品", Task.Name, count));
        }

        public bool DealListPage(Model_Task task, Action<string> UILog, Action<string> Process, object lst = null)
        {
            // Pages run from PageStart to PageEnd inclusive. task.IsUrl is rewritten in place, so
            // each pass finds the page parameter written by the previous one.
            for (int i = task.PageStart; i <= task.PageEnd; i++)
            {
                string pageParam = "&page=";

                if (task.IsUrl.Contains(pageParam))
                {
                    // Everything from the first "&page=" onward is replaced. Page i maps to
                    // parameter 2i-1, so pages 1, 2 and 3 request 1, 3 and 5, and parameters that
                    // followed page= do not carry over.
                    string[] parts = task.IsUrl.Split(new string[] { pageParam }, StringSplitOptions.None);
                    task.IsUrl = string.Format("{0}&page={1}", parts[0], 2 * i - 1);
                }
                else
                {
                    // When there is no page parameter, one is appended, with a "?" first if the
                    // URL has no query yet.
                    task.IsUrl = string.Format("{0}{1}&page={2}", task.IsUrl, task.IsUrl.Contains("?") ? "" : "?", 2 * i - 1);
                }

                string url = task.IsUrl;


                #region 程序退出中
                MultiThread.SetSafePoint();
                #endregion

                var html = Global_Fun.GetHtml(url);
                // An empty fetch dumps the URL for debugging and ends the whole run with false, so
                // the remaining pages are not fetched.
                if (string.IsNullOrEmpty(html))
                {
                    Sy.Debug.PrintXHRtoFile("JD:GetListProductError", html, url);
                    return false;
                }

                int count = GetProductsFromListPage(task, html, "", UILog);
                if (count > 0) UILog(string.Format("{0}第{1}页共采集了{2}个产品", task.Name, i, count));
                // Progress is an integer percentage of pages done; pages 1 to 4 report 25, 50, 75
                // and 100.
                Process((((i - task.PageStart + 1) * 100 / (task.PageEnd - task.PageStart + 1)).ToString()));
            }

            return true;
        }

        public int GetProductsFromListPage(Model_Task task, string Html, string DomHtml, Action<string> UILog)
        {
            // When DOM text is given, it replaces the raw HTML as the source.
            if (!string.IsNullOrEmpty(DomHtml))
            {
                Html = DomHtml;
            }
            if (string.IsNullOrEmpty(Html))
            {
                Sy.Debug.PrintXHRtoFile("JD:GetListProductError", Html, "");
                return 0;
            }
            List<Inf_JD.INF_DetailSimple> lst = new List<Inf_JD.INF_DetailSimple>();

            Sy.String page = Html;
            string geshi_fir = "<div class=\"gl-i-wrap";
            string geshi_fir_2 = "<div class=\"p-img\">";
            // Cards are split on the gl-i-wrap div, or on the p-img div when the page has none.
            // cards[0] is the text before the first card and is skipped.
            if (!page.Contains(geshi_fir))
            {
                geshi_fir = geshi_fir_2;
            }
            if (page.Contains(geshi_fir))
            {
                List<Sy.String> cards = page.Split(geshi_fir).ToList();
                for (int j = 1; j < cards.Count; j++)//jdstock.goods.1.html?keyname=创意&amp;key=
                {
                    Sy.String item = cards[j];

                    #region Title
                    #region 标题

                    var TitleBlock = SpliterPara(item, "<div class=\"p-name", "</div>");
                    string Title = "";
                    if (TitleBlock != null)
                    {
                        // The title is the <em> text with highlight font tags removed. If a span
                        // precedes it, the part after the first </span> is kept, and then the part
                        // after the first >. With no <em>, the title attribute is used instead.
                        Title = SpliterPara(TitleBlock, "<em>", "</em>");

                        //< em ><font class="skcolor_ljg">红谷滩新区</font>
                        if (Title != null)
                            Title = Title.Replace("<font class=\"skcolor_ljg\">", "").Replace("</font>", "");

                        if (Title != null && Title.Contains("</span>"))
                        {
                            //<span class="bookWriter"><i>著</i><span>脂砚斋（清） 曹雪芹（清） 高鹗（清） 脂砚斋（世界知识出版社</span></span><em> 世界十大文学名著：红楼梦……</em>
                            //< span class="tab-price-tip c_fff" > PPTV + 芒果 + 优酷会员</ span >
                            Title = Title.Split(new string[] { "</span>" }, StringSplitOptions.None)[1];
                        }
                        if (Title != null && Title.Contains(">"))
                            Title = Title.Split(new char[] { '>' })[1];

                        if (Title == null)
                        {
                            Title = SpliterPara(TitleBlock, "title=\"", "\"");
                        }
                    }
                    #endregion


                    #endregion


                    #region 价格
                    var Price_Geshi = "<div class=\"p-price\">";
                    var PriceBlock = SpliterPara(item, Price_Geshi, "</div>");
                    string Price = "";
                    // Two price layouts are handled. In the J_price layout the text up to </i>
                    // looks like "><em>¥</em><i>358.00"; cutting after <em> and later removing
                    // "</em><i>" gives "¥358.00".
                    if (PriceBlock != null && PriceBlock.Contains("data-done=\"1\"><em>"))
                    {
                        Price = SpliterPara(PriceBlock, "data-done=\"1\"><em>", "</i>");
                    }
                    else if (PriceBlock != null && PriceBlock.Contains("<strong class=\"J_price\""))
                    {
                        Price = SpliterPara(PriceBlock, "<strong class=\"J_price\"", "</i>");
                        if (Price != null && Price.Contains("<em>"))
                        {
                            int Star = Price.IndexOf("<em>");
                            Price = Price.Substring(Star + 4);
                        }
                    }

                    #endregion


                    #region 店铺,采集时间

                    var ShopBlock = SpliterPara(item, "<div class=\"p-shop\"", "</div>");
                    string ShopName = "";
                    if (ShopBlock != null)
                    {
                        // The shop name comes from the title attribute, or from data-shop_name
                        // when there is no title.
                        ShopName = SpliterPara(ShopBlock, "title=\"", "\"");
                        if (ShopName == null)
                        {
                            ShopName = SpliterPara(ShopBlock, "data-shop_name=\"", "\"");
                        }
                    }

                    var commitStarter = "<div class=\"p-commit\"";

                    var commitBlock = SpliterPara(item, commitStarter, "</div>");
                    //<div class="p-commit"><strong><a href="//item.jd.com/1586016.html#comment" target="_blank" 
                    var ProductUrl = "";
                    //<div class="p-img"><a href="//item.jd.com/11114660444.html" target="_blank" clstag="pageclick|keycount|230104a|18">
                    if (commitBlock != null)
                    {
                        // The URL comes from the comment link with #comment removed; failing that,
                        // from the title block's href in single quotes, then in double quotes.
                        ProductUrl = SpliterPara(commitBlock, "href=\"", "\"");
                        if (ProductUrl != null)
                        {
                            ProductUrl = ProductUrl.Replace("#comment", "");
                        }
                    }

                    if (string.IsNullOrEmpty(ProductUrl))
                    {
                        if (!string.IsNullOrEmpty(TitleBlock))
                        {
                            ProductUrl = SpliterPara(TitleBlock, "href='", "'");
                            if (string.IsNullOrEmpty(ProductUrl))
                            {
                                ProductUrl = SpliterPara(TitleBlock, "href=\"", "\"");
                            }
                        }
                    }

                    var PID = "";
                    Sy.String ProductUrlText = ProductUrl;
                    // PID is the text between ".com/" and ".html"; a URL without both markers
                    // leaves it empty, and the card is then dropped.
                    if (!string.IsNullOrEmpty(ProductUrl) && ProductUrlText.ContainsAll(".com/", ".html"))
                    {
                        PID = ProductUrlText.Mid(".com/", ".html");
                    }

                    #endregion

                    #region 返回列表
                    // Only cards with a title, URL and id are kept. A missing price or shop
                    // becomes an empty string, newlines and outer spaces are removed from the
                    // title, and a protocol-relative URL gets "https:" in front.
                    if (!string.IsNullOrEmpty(Title) && !string.IsNullOrEmpty(ProductUrl) && !string.IsNullOrEmpty(PID))
                    {

                        if (string.IsNullOrEmpty(Price))
                        {
                            Price = "";
                        }
                        Price = Price.Replace("</em><i>", "");
                        Title = Title.Replace("\n", "").TrimStart(' ').TrimEnd(' ');

                        if (string.IsNullOrEmpty(ShopName))
                        {
                            ShopName = "";
                        }
                        if (!ProductUrl.Contains("https:"))
                        {
                            ProductUrl = "https:" + ProductUrl;
                        }

                        UILog("新增商品：PID=" + PID);
                        lst.Add(new DetailSimple(Price, Title, ShopName, ProductUrl));
                    }
                    #endregion
                }
            }

            if (lst.Count == 0)
            {
                // When no products are found, the message is logged and both inputs are dumped
                // with the task URL.
                UILog("解析Deal_JD:Error#148");
                Sy.Debug.PrintHtmltoFile("Deal_JD_Html#149", Html, task.IsUrl);
                Sy.Debug.PrintHtmltoFile("Deal_JD_DomHtml#150", DomHtml, task.IsUrl);
            }
            else
            {
                foreach (var simple in lst)
                {
                    // Passing a null list makes each Detail store itself at once.
                    new Detail(task, simple, null);
                }
            }

            return lst.Count;
        }

        /// <summary>
        /// 提取出内容
        /// </summary>
        /// <param name="ProItem"></param>
        /// <param name="SpliterS"></param>
        /// <param name="SpliterE"></param>
        /// <returns></returns>
        private string SpliterPara(Sy.String ProItem, string SpliterS, string SpliterE)
        {
            // Returns null unless both markers are present, which is why every caller checks the
            // result for null or empty.
            if (ProItem.ContainsAll(SpliterS, SpliterE))
            {
                return ProItem.Mid(SpliterS, SpliterE);
            }
            return null;
        }
    }
}
