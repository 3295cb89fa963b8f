/*
 * Turns a product listing page into a list of product records, each with a title, a price and a
 * link. GetProductsFromListPage looks for marker strings to tell which of three page layouts it
 * has. It then takes one of three paths: it parses embedded JSON records and fetches five more
 * JSON pages for the same keyword, or it fetches and unescapes an asynchronous HTML fragment, or
 * it splits the page into category cards. All paths append to one shared list. They cut fields out
 * with GetElement, which returns null when a marker is missing.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Sy;
using Sy.Text;

namespace Imp_Ali88
{
    public class Api : SingletonObject<Api>, Inf_Ali88.IApi
    {
        public List<Inf_Ali88.INF_Product> GetProductsFromListPage(string ListPage, string domHtml)
        {
            // A non-empty domHtml replaces ListPage, so the rendered DOM is parsed instead of the
            // raw page.
            if (!string.IsNullOrEmpty(domHtml)) ListPage = domHtml;

            List<Inf_Ali88.INF_Product> Products = new List<Inf_Ali88.INF_Product>();
            string SpliterFirst = "\"aliTalk\":";
            string SpliterSecondOne = "<div class=\"s-widget-offershopwindowprice sm-offer-price sw-dpl-offer-price\">";
            string SpliterCataOne = "cate1688-offer b2b-ocms-fusion-comp";

            // The layouts are tested in this order and only the first match is parsed. A page
            // holding several markers is treated as the JSON layout.
            if (ListPage.Contains(SpliterFirst))
            {
                GetAjaxProduct(ListPage, SpliterFirst, Products);

                string SpliterAjaxKeyStart = "\"keywords\":\"";
                if (ListPage.Contains(SpliterAjaxKeyStart))
                {
                    string SpliterAjaxKeyEnd = "\"";
                    // The keyword runs from the marker up to the next quote and is URL-encoded
                    // because it goes into a query string.
                    string keyWord = ((Sy.String)ListPage).Mid(SpliterAjaxKeyStart, SpliterAjaxKeyEnd);
                    keyWord = Encode.Url_Encode(keyWord);
                    if (!string.IsNullOrEmpty(keyWord))
                    {
                        // This issues five extra requests, with asyncreq set to 2 through 6.
                        // Responses without the record marker are skipped, and the rest add to the
                        // same list.
                        for (int i = 2; i <= 6; i++)
                        {
                            string Url = string.Format("https://data.p4psearch.1688.com/data/ajax/get_premium_offer_list.json?beginpage=1&asyncreq={0}&keywords={1}", i, keyWord);
                            string AjaxHtml = Global_Fun.GetHtml(Url, null, System.Text.Encoding.UTF8);
                            if (AjaxHtml.Contains(SpliterFirst))
                                GetAjaxProduct(AjaxHtml, SpliterFirst, Products);
                        }
                    }
                }
            }
            else if (ListPage.Contains(SpliterSecondOne))
            {
                string SpliterStartHtmlAjax = "<div class=\"sm-offer-trigger\"";

                if (ListPage.Contains(SpliterStartHtmlAjax))
                {
                    // The trigger div is taken up to its first closing div and HTML-unescaped so
                    // that its JSON-like url attribute can be read.
                    Sy.String HtmlAjax = ((Sy.String)ListPage).Mid(SpliterStartHtmlAjax, "</div>");
                    HtmlAjax = Encode.RemoveEscape_HTML(HtmlAjax);

                    if (HtmlAjax.Contains("\"url\": \""))
                    {
                        Sy.String Ajax = Encode.RemoveEscape_HTML(HtmlAjax.Mid("\"url\": \"", "\""));
                        // Paging parameters are rewritten only when both are present. For example,
                        // asyncCount=20&startIndex=40 becomes asyncCount=60&startIndex=0.
                        if (Ajax.ContainsAll(new string[] { "asyncCount=", "startIndex=" }))
                        {
                            string asyncCount = Ajax.Mid("asyncCount=", "&");
                            string startIndex = Ajax.Mid("startIndex=", "&");
                            Ajax = Ajax.RegReplace("asyncCount=" + asyncCount, "asyncCount=60");
                            Ajax = Ajax.RegReplace("startIndex=" + startIndex, "startIndex=0");
                        }

                        Sy.String AjaxPage = Global_Fun.GetHtml(Ajax, null, null);
                        string AjaxStart = "\"html\":\"";
                        string AjaxEnd = " },";
                        string AjaxHtml = AjaxPage.Mid(AjaxStart, AjaxEnd); //"\\\"><span class=\\\"sm-offer-priceNum sw-dpl-offer-priceNum\\\""
                        AjaxHtml = Encode.RemoveEscape_Java(AjaxHtml);      //<span class="sm-offer-priceNum sw-dpl-offer-priceNum"
                        GetProduct(AjaxHtml, SpliterSecondOne, Products);
                    }
                }
            }
            else if (ListPage.Contains(SpliterCataOne))
            {
                #region 获得html中子串集合
                Sy.String CataHtml = ListPage;
                // Element 0 is the text before the first card, so the loop starts at 1.
                Sy.String[] cards = CataHtml.Split(SpliterCataOne, StringSplitOptions.None);
                #endregion

                #region 拼接出Product对象
                for (int i = 1; i < cards.Length; i++)
                {
                    string Title = GetElement(cards[i], "<div class=\"offer-title\">", "</div>");
                    // If the price sign is missing, the null concatenates as empty and only the
                    // number remains. A card is kept only when title, price and URL are all
                    // non-empty.
                    string Price = GetElement(cards[i], "<span class=\"price-sign\">", "</span>") + GetElement(cards[i], "<span class=\"alife-bc-uc-number\">", "</span>");
                    string Url = GetElement(cards[i], "<a href=\"", "\"");
                    //将信息添加到Product对象中
                    if (!string.IsNullOrEmpty(Title) && !string.IsNullOrEmpty(Price) && !string.IsNullOrEmpty(Url))
                    {
                        Products.Add(new Product(Title, Price, Url));
                    }
                }
                #endregion
            }

            return Products;
        }

        /// <summary>
        /// Parses each offer block after the price-window marker. Block 0 precedes the first marker
        /// and is skipped. Name and URL come from the title anchor. Offers lacking a URL, a name or
        /// a price are dropped.
        /// </summary>
        private void GetProduct(string ListPage, string SpliterSecond, List<Inf_Ali88.INF_Product> Products)
        {
            List<string> list = ListPage.Split(new string[] { SpliterSecond }, StringSplitOptions.None).ToList();
            for (int i = 1; i < list.Count; i++)
            {
                //获取产品名称与链接
                string title = GetElement(list[i], "data-spm=\"of0\" t-click-item=\"title\"", "</a>");
                string url = "";
                string name = "";
                if (!string.IsNullOrEmpty(title))
                {
                    url = GetElement(title, "href=\"", "\"");
                    name = GetElement(title, "title=\"", "\"");
                }

                //获取产品价格
                string price = GetElement(list[i], "title=\"&yen;", "\"");
                string pricehead = "";
                // The fallback reads the price from the price span's title attribute and the
                // currency sign from its i element.
                if (string.IsNullOrEmpty(price))
                {
                    string pricehtml = GetElement(list[i], "<span class=\"sm-offer-priceNum sw-dpl-offer-priceNum\"", "</span>");
                    price = GetElement(pricehtml, "title=\"", "\"");
                    pricehead = GetElement(pricehtml, "<i>", "</i>");
                }
                char charspliter = '~';
                // For a price range, only the upper bound is kept, prefixed with pricehead. For
                // example, "12.50~30.00" becomes pricehead + "30.00".
                if (price != null && price.Contains(charspliter))
                {
                    price = pricehead + price.Split(charspliter)[1];
                }

                //将信息添加到Product对象中
                if (!string.IsNullOrEmpty(url) && !string.IsNullOrEmpty(name) && !string.IsNullOrEmpty(price))
                {
                    Products.Add(new Product(name, price, url));
                }
            }
        }

        /// <summary>
        /// Returns null unless both markers occur somewhere in CutPage. Otherwise it returns the
        /// result of Sy.String.Mid for the two markers.
        /// </summary>
        private string GetElement(string CutPage, string SpliterStart, string SpliterEnd)
        {
            if (CutPage != null && CutPage.Contains(SpliterStart) && CutPage.Contains(SpliterEnd))
            {
                return new Sy.String(CutPage).Mid(SpliterStart, SpliterEnd);
            }
            else
            {
                return null;
            }
        }

        /// <summary>
        /// Reads JSON-style records split on the aliTalk key. Title and price may be null, but each
        /// added product has a URL.
        /// </summary>
        private void GetAjaxProduct(string AjaxHtml, string SpliterFirst, List<Inf_Ali88.INF_Product> Products)
        {
            List<string> list = AjaxHtml.Split(new string[] { SpliterFirst }, StringSplitOptions.None).ToList();
            for (int i = 1; i < list.Count; i++)
            {
                string url = GetElement(list[i], "\"eurl\":\"", "\"");
                if (url == null)
                {
                    // A record without eurl ends the whole scan, not just that record. Earlier
                    // products stay in the list.
                    return;
                }
                Product product = new Product
                {
                    Url = url
                };
                string text = Encode.RemoveEscape_Java(GetElement(list[i], "\"title\":\"", "\""));
                // The search-highlight font tags are stripped from the title.
                text = text?.Replace("<font color=red>", "").Replace("</font>", "");
                product.Title = text;
                product.Price = GetElement(list[i], "\"strPriceMoney\":\"", "\"");
                Products.Add(product);
            }
        }
    }
}
