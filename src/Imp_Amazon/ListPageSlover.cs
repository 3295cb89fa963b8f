/*
 * Turns Amazon listing pages into product records. The crawl walks the task's page range. Store
 * URLs are fetched by POST from the host's products endpoint and mined for ASINs. Other URLs get a
 * page parameter, are downloaded and handed to the private HTML parser. That parser recognises
 * three layouts by marker strings, cuts the page into item fragments, and creates one Detail per
 * fragment that has an ASIN, adding title, price and seller text where found. Price extraction
 * depends on ListPrice from the Config singleton.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using System.Diagnostics;
using Sy;
using Sy.Data;
using Sy.Net;
using Sy.Net.Data;
using Sy.Threading;
using Inf_Collecting;
using static Inf_Collecting.Mod_Global;
using String = System.String;
using Debug = System.Diagnostics.Debug;



namespace Imp_Amazon
{
    public class ListPageSlover : SingletonObject<ListPageSlover>, INF_ListPageSlover
    {
        readonly List<String> NoDeal;
        readonly List<String> NeedReplace;
        public ListPageSlover()
        {
            NoDeal = new List<String> { "rh" };
            NeedReplace = new List<String> { "url", "me" };
        }

        /// <summary>
        /// Layouts are tried in a fixed order: the search-result list class, then the bestseller
        /// grid class, then the older list marked by the start id. The first match wins, so a page
        /// holding several markers is parsed only by the earliest branch.
        /// </summary>
        void DealListPage(Model_Task Task, Sy.String SyHtml, Action<string> UILog)
        {
            const String ListStartId = "id=\"s-results-list-atf\"";
            const String ListEndId = "id=\"centerBelowMinus\"";
            const String SearchResultListClass = "s-result-list";
            const String BestsellerGridClass = "zg-item-immersion";

            // Counts the records created by whichever branch runs. LogCount reports the count
            // once, after that branch's loop.
            Int32 Num = 0;
            Action LogCount = () =>
            {
                UILog(String.Format("{0}当前列表页提取到{1}件商品", Task.Name, Num));
            };

            if (SyHtml.Contains(SearchResultListClass))
            {
                String ItemSeparator = "s-result-item";
                // Splitting on the class name leaves the page head before the first item in index
                // 0, which is why the loop starts at 1.
                Sy.String[] Items = SyHtml.Split(ItemSeparator);
                Sy.String item;
                Int32 i;
                for (i = 1; i <= Items.Length - 1; ++i)
                {
                    item = Items[i];


                    if (item.StartsWith("\",")) { continue; }

                    String Title = NotFound;
                    String CurrentPrice = NotFound;
                    String Company = NotFound;

                    // Only fragments holding a /dp/ link yield an ASIN; the others are skipped and
                    // not counted.
                    String Asin = GetAsinFromItem(item); 
                    if (Asin.IsNull()) { continue; }



                    String TitleSpanStart = "<span class=\"a-size"; 
                    String TitleSpanClass = "a-text-normal";

                    // Both markers must be present. The title is the text between the first > and
                    // < after the first a-size span opening.
                    if (item.ContainsAll(TitleSpanStart, TitleSpanClass))  
                        Title = item.SplitEx(TitleSpanStart, 1).Mid(">", "<");


                    // With ListPrice off, CurrentPrice stays NotFound and price markup is never
                    // read.
                    if (SingletonSqlObject<Config>.Instance.ListPrice)
                    {
                        String PriceText1 = "a-offscreen"; 
                        String PriceText2 = "\"a-color-base\">";
                        // The a-offscreen element is preferred. The fallback is the a-color-base
                        // text, cut before the next <.
                        if (item.Contains(PriceText1))
                            CurrentPrice = item.SplitEx(PriceText1, 1).Mid(">", "<");
                        else if (item.Contains(PriceText2))
                            CurrentPrice = item.SplitEx(PriceText2, 1).BeforeFirst("<");
                    }


                    var CompanyText = "<span>";
                    // The first plain <span> anywhere in the fragment supplies the company text,
                    // up to the next <.
                    if (item.Contains(CompanyText))
                        Company = item.Mid(CompanyText, "<");

                    Num++;
                    // Constructing the Detail is what records the product.
                    new Detail(Task, Asin, CurrentPrice, Company, Title);

                }
                LogCount();
            }
            else if (SyHtml.Contains(BestsellerGridClass)) 
            {
                // Bestseller items never set Company, so in this layout it is always stored as
                // NotFound.
                String ItemSeparator = "zg-item-immersion";
                Sy.String[] Items = SyHtml.Split(ItemSeparator);
                Sy.String item;
                Int32 i;
                

                for (i = 1; i <= Items.Length - 1; ++i)
                {
                    item = Items[i];


                    String Title = NotFound;
                    String CurrentPrice = NotFound;
                    String Company = NotFound;

                    String Asin = GetAsinFromItem(item);
                    if (Asin.IsNull()) { continue; }


                    String TitleText = "data-rows=\"";
                    // The title is the text between the first > and < after data-rows=", trimmed.
                    if (item.Contains(TitleText))
                        Title = item.SplitEx(TitleText, 1).Mid(">", "<").Trim();


                    if (SingletonSqlObject<Config>.Instance.ListPrice)
                    {
                        String PriceText1 = "p13n-sc-price";
                        if (item.Contains(PriceText1))
                            CurrentPrice = item.SplitEx(PriceText1, 1).Mid(">", "<");
                    }

                    new Detail(Task, Asin, CurrentPrice, Company, Title);
                    Num++;

                }
                LogCount();
            }
            else if (SyHtml.Contains(ListStartId))
            {
                // The page is narrowed to the part after the start id, then to the part before the
                // end id, before items are split out.
                SyHtml = SyHtml.SplitEx(ListStartId, 1);

                if (SyHtml.Contains(ListEndId))
                {
                    SyHtml = SyHtml.SplitEx(ListEndId, 0);

                    String ItemSeparator = "<li id=";
                    // If the end id or the item separator is missing, nothing is parsed, but
                    // LogCount still reports zero.
                    if (SyHtml.Contains(ItemSeparator))
                    {
                        Sy.String[] Items = SyHtml.Split(ItemSeparator);
                        Sy.String item;
                        Int32 i;

                        for (i = 1; i <= Items.Length - 1; ++i)
                        {
                            item = Items[i];
                            if (item.Contains("acs-mn2-divider")) continue;


                            String Asin = NotFound;
                            String Title = NotFound;
                            String CurrentPrice = NotFound;
                            String Company = NotFound;


                            // The ASIN is the data-asin value up to its closing quote, trimmed.
                            // The Length check below skips items where that value is empty.
                            String AsinText = "data-asin=\"";
                            if (item.Contains(AsinText))
                            {
                                Sy.String TempText = item.SplitEx(AsinText, 1);
                                if (TempText.Contains("\""))
                                    Asin = TempText.SplitEx("\"", 0).Trim();
                            }

                            if (Asin.Length == 0) continue;

                            String TitleLinkClass = "s-access-detail-page";
                            String TitleAttr = "title=\"";
                            if (item.Contains(TitleLinkClass))
                            {
                                Sy.String TempText = item.SplitEx(TitleLinkClass, 1);
                                if (TempText.Contains(TitleAttr))
                                    Title = TempText.SplitEx(TitleAttr, 1).Trim();
                                // The title slice runs to the end of the fragment, so it is cut at
                                // the first quote, which closes the title attribute.
                                if (Title.Contains("\""))
                                    Title = Title.Split(new String[] { "\"" }, StringSplitOptions.None)[0].Trim();
                            }


                            if (SingletonSqlObject<Config>.Instance.ListPrice)
                            {
                                String PriceText1 = "sx-price-large";
                                String PriceText2 = "s-price";
                                if (item.Contains(PriceText1))
                                {
                                    Sy.String TempText = item.Split(PriceText1)[1];

                                    String PriceText3 = "</a>";
                                    if (TempText.Contains(PriceText3))
                                    {
                                        TempText = TempText.Split(PriceText3)[0];

                                        if (TempText.ContainsOne(new String[] { "<sup", "<span" }))
                                        {

                                            // Only text before the first </a> after sx-price-large
                                            // is used. For x<sup a>$</sup><span b>12</span><sup
                                            // c>99</sup>, the pieces after the first give $, 12
                                            // and 99 from between > and <. These are joined into
                                            // $1299 with no separator.
                                            Sy.String[] PricePieces = TempText.Split(new String[]
                                            {
                                               "<sup","<span"
                                            }, StringSplitOptions.RemoveEmptyEntries);
                                            String Price = "";
                                            for (Int32 j = 1; j <= PricePieces.Length - 1; j++)
                                            {
                                                Price += PricePieces[j].Mid(">", "<");
                                            }
                                            CurrentPrice =  Price ;
                                        }
                                    }
                                }
                                else if (item.Contains(PriceText2))
                                {
                                    Sy.String TempText = item.Split(PriceText2)[1];
                                    CurrentPrice = TempText.Mid(">", "<");
                                }
                            }


                            String CompanyText = "s-size-mild"; 

                            // Company is the text between the first > and < after the first
                            // s-size-mild; the guard only needs one of the two characters to be
                            // present.
                            if (item.Contains(CompanyText))
                            {
                                Sy.String TempText = item.Split(CompanyText)[1];
                                if (TempText.ContainsOne(new String[] { ">", "<" }))
                                    Company = TempText.Mid(">", "<");
                            }


                            new Detail(Task, Asin, CurrentPrice, Company, Title);

                            Num++;
                        }
                    }
                }
                LogCount();
            }
            else
            {
                UILog("无法解析当前列表页");
            }
        }

        /// <summary>
        /// Entry point for an already fetched page: only the raw Html is parsed, and DomHtml is
        /// ignored.
        /// </summary>
        public void DealListPage(Model_Task Task, string Html, string DomHtml, Action<string> UILog)
        {
            Mod_GlobalFunction.Nop(DomHtml , UILog);
            DealListPage(Task, Html,UILog);
        }
        
        /// <summary>
        /// Crawls pages PageStart through PageEnd inclusive, reporting progress through Process
        /// after each page. lst is ignored, and true is returned once the range is done. If
        /// PageStart exceeds PageEnd, no page is fetched.
        /// </summary>
        public Boolean DealListPage(Model_Task Task, Action<String> UILog, Action<String> Process, Object lst = null)
        {
            Mod_GlobalFunction.Nop(lst);

            // A URL counts as a store only when it contains both marketplaceID and seller, and the
            // check is case-sensitive.
            Boolean IsStore = Task.IsUrl.Contains("marketplaceID") & Task.IsUrl.Contains("seller");
            String StorePostData = "";
            if (IsStore)
            {
                String market = Task.GetQuery(Task.IsUrl, "marketplaceID");
                String seller = Task.GetQuery(Task.IsUrl, "seller");
                // Both query values are repeated inside a percent-encoded JSON field. The [Page]
                // placeholder is replaced with the current page number on each request.
                StorePostData = "marketplaceID=" + market + "&seller=" + seller + "&productSearchRequestData=%7B%22marketplace%22%3A%22" + market + "%22%2C%22Seller%22%3A%22" + seller + "%22%2C%22url%22%3A%22%2Fsp%2Fajax%2Fproducts%22%2C%22pageSize%22%3A12%2C%22searchKeyword%22%3A%22%22%2C%22extraRestrictions%22%3A%7B%7D%2C%22pageNumber%22%3A%22[Page]%22%7D";
            }




            for (Int32 Page = Task.PageStart; Page <= Task.PageEnd; Page++)
            {
                MultiThread.SetSafePoint();



                if (IsStore)
                {
                    //当列表页是店铺链接时，需要特殊处理才能获取到所有asin
                    Debug.Print("解析Asin...");

                    //构造请求
                    Uri TaskUri = new Uri(Task.IsUrl);
                    // The endpoint reuses the task URL's host, so a store is queried on its own
                    // country domain.
                    String ProductsUrl = "https://" + TaskUri.Host + "/sp/ajax/products";
                    String html = ModuleFun.Post(ProductsUrl, Sy.Net.Data.Factory.Get_PostDataBuilder().Add(StorePostData.Replace("[Page]", Page.ToString())));


                    //拆分，提取
                    String[] asinlist = html.Split(new String[] { "/product-reviews/" }, StringSplitOptions.RemoveEmptyEntries);
                    Debug.Print((asinlist.Length - 1).ToString());
                    Int32 asinNum = asinlist.Length - 1;
                    Int32 i;
                    for (i = 1; i <= asinNum; i++)
                    {
                        String Asin = asinlist[i].Split(new String[] { "?" }, StringSplitOptions.None)[0];
                        if (Asin.Length > 0)
                        {
                            new Detail(Task, Asin);
                            UILog("新增商品Asin:" + Asin);
                        }
                        else
                            continue;
                    }
                    Debug.Print("解析Asin完成");
                }
                else
                {
                    //URL添加页码后GET
                    var PageUrl = Mod_Global.DealPageUrl(Task.IsUrl, Page, "page");
                    String PageHtml = Mod_Fun.GetHtml(PageUrl, UILog);



                    //处理Html
                    this.DealListPage(Task, PageHtml,UILog); 

                }

                // Percent of the range done: with PageStart 1 and PageEnd 4, finishing page 2
                // reports 2*100/4 = 50. With three pages, page 1 reports a fraction near 33.33.
                Process(((Double)((Page - Task.PageStart + 1) * 100) / (Task.PageEnd - Task.PageStart + 1)).ToString()); 

            }

            return true;
        }



        /// <summary>
        /// Returns the text after the first /dp/ up to the next / or ?, so .../dp/ABC123/ref yields
        /// ABC123. Fragments with no /dp/ return null, which the parser treats as a skip.
        /// </summary>
        String GetAsinFromItem(Sy.String item)
        {
            String Asin_Pos1 = "/dp/";
            var Asin_Pos2 = new String[] {"/", "?"};
            if (item.Contains(Asin_Pos1))
                return item.Mid(Asin_Pos1, Asin_Pos2);
            else
                return null;
        }
        /// <summary>
        /// Returns the data-attribute value up to its closing quote, or NotFound. Because the split
        /// drops empty entries, a string that begins with the marker shifts the pieces, and [1]
        /// then holds the text after the second occurrence.
        /// </summary>
        public String GetTitle_Amazon(String item)
        {
            String Pos = "data-attribute=\"";
            if (item.Contains(Pos))
            {
                String TitleTemp = item.Split(new String[] { Pos }, StringSplitOptions.RemoveEmptyEntries)[1];
                if (TitleTemp.Contains("\""))
                    return TitleTemp.Split(new String[] { "\"" }, StringSplitOptions.None)[0];
            }
            return NotFound;
        }
        /// <summary>
        /// Returns the trimmed text between the first &gt; and &lt; after a-offscreen, so
        /// a-offscreen"&gt;$9.99&lt;/span&gt; gives $9.99. If either marker is missing, NotFound is
        /// returned.
        /// </summary>
        public String GetPrice_Amazon(String item)
        {
            String Pos = "a-offscreen";
            if (item.Contains(Pos))
            {
                String CurrentPriceTemp = item.Split(new String[] { Pos },StringSplitOptions.RemoveEmptyEntries)[1];
                if (CurrentPriceTemp.Contains(">") & CurrentPriceTemp.Contains("<"))
                {
                    CurrentPriceTemp = CurrentPriceTemp.Split(new String[] { ">" }, StringSplitOptions.None)[1];
                    CurrentPriceTemp = CurrentPriceTemp.Split(new String[] { "<" }, StringSplitOptions.None)[0].Trim();
                    return CurrentPriceTemp;
                }
            }
            return NotFound;
        }
        /// <summary>
        /// Reads the piece after the second occurrence of the marker, so at least three pieces are
        /// needed. The trimmed text between the first &gt; and &lt; in that piece is returned, or
        /// else NotFound.
        /// </summary>
        public String GetCompany_Amazon(String item)
        {
            String Pos = "a-size-small a-color-secondary";
            if (item.Contains(Pos))
            {
                String[] TempList = item.Split( new String[]{ Pos},StringSplitOptions.RemoveEmptyEntries);
                if (TempList.Length > 2)
                    if (TempList[2].Contains(">") & TempList[2].Contains("<"))
                    {
                        String CompanyTemp = TempList[2].Split(new String[] { ">" }, StringSplitOptions.None)[1];
                        CompanyTemp = CompanyTemp.Split(new String[] { "<" }, StringSplitOptions.None)[0].Trim();
                        return CompanyTemp;
                    }
            }
            return NotFound;
        }

    }





}
