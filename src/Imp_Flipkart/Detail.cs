/*
 * Keeps one scraped product page as a database record and fills it from the page's HTML. A record
 * is stored as soon as it is built from a task and URL, or is only gathered into a caller's list.
 * Deal later fetches the page when the task allows it and reads price, title, highlights,
 * description pairs, variant attributes, images, keywords and the category path by plain marker
 * matching, then saves all fields with one full update. When a rendered DOM is also given, DealDom
 * runs first and fills Attributes, and Deal reads the swatch script only if that left none.
 * Products is built from whatever Attributes holds at that point, and most export properties hand
 * the record to the shared Cls_DefaultProperty instance for formatting.
 */
using Inf_Collecting;
using Sy;
using Sy.UI.Common;
using Sy.Data;
using Sy.Text;
using Sy.UI;
using System;
using System.Collections.Generic;
using System.Linq;
using Inf_Flipkart;
using Mod_GlobalVariables;
using System.Threading;
using Attribute = Inf_Collecting.Attribute;

namespace Imp_Flipkart
{
    [SQLFullName]
    public class Detail : SqlObject<Detail>, INF_Detail_Property, INF_ExportProperty, INF_Detail_Function
    {
        /// <summary>
        /// Holds the collect time; it stays null until Deal or the CollectTime setter runs, and
        /// Deal(string) writes it directly to skip the setter's own update.
        /// </summary>
        private string _CollectTime;
        /// <summary>
        /// The product address: Deal(Action) fetches it, and PID and Url both read it, so PID
        /// throws when it is null.
        /// </summary>
        public string DetailUrl { get; set; }

        /// <summary>
        /// Sets nothing and stores nothing, unlike the other constructors.
        /// </summary>
        public Detail() { }

        /// <summary>
        /// Stores the record immediately, with only task and URL set.
        /// </summary>
        public Detail(Model_Task task, string url)
        {
            // Task is set before Add so the stored row carries it; the other properties stay unset
            // until Deal fills them.
            this.Task = task;
            this.DetailUrl = url;
            base.Add();
        }

        /// <summary>
        /// Builds a record from list-page values; the same raw price text is parsed twice by
        /// Cls_DefaultProperty, once for the amount and once for the unit.
        /// </summary>
        public Detail(Model_Task task, string url, string price, string title, List<Detail> lst)
        {
            Task = task;
            DetailUrl = url;

            PriceValue = SingletonOtherObject<Cls_DefaultProperty>.Instance.get_PriceValue(price);
            Unit = SingletonOtherObject<Cls_DefaultProperty>.Instance.GetUnit(price);
            Name = title;
            // With a list given, the object is only collected in memory and not stored.
            if (lst == null)
                base.Add();
            else
                lst.Add(this);
        }

        /// <summary>
        /// Takes URL, price and title from the list product and passes the list through, so a null
        /// list stores the record and a non-null one only collects it.
        /// </summary>
        public Detail(Model_Task task, INF_Product p, List<Detail> lst)
            : this(task, p.URL, p.Price, p.Title, lst)
        { }

        /// <summary>
        /// Deal reads Task.DoPage, and CnPlatform, EnPlatform and TaskName read it too, so a record
        /// without a task throws in those members.
        /// </summary>
        [SQLEnumKey(SQLKey.Task)]
        public Model_Task Task { get; set; }
        /// <summary>
        /// Computed and not stored: for a known unit the enum name, a space and the amount text,
        /// e.g. unit name plus " 1,299".
        /// </summary>
        [NonSQL]
        [UIAdapter("价格", Width = 80)]
        public string Price
        {
            get
            {
                // "-1" is the sentinel for an unparsed price, set together with UnitEnum.Unknow in
                // Deal.
                if (this.Unit == UnitEnum.Unknow || this.PriceValue == "-1")
                {
                    return "-1";
                }
                else
                    return (this.Unit.ToString() + " " + this.PriceValue);
            }
        }
        [NonSQL]
        public string Unit_Str => Unit.ToString();
        [NonSQL]
        public string Unit_Symbol => this.Unit.GetDescription();
        public UnitEnum Unit { get; set; }
        /// <summary>
        /// Kept as the scraped text, thousands separators included, and not as a number.
        /// </summary>
        public string PriceValue { get; set; }
        [UIAdapter("产品ID", Width = 135)]
        public string PID
        {
            // Needs both "pid=" and a later "&". For "...?pid=ABC&lid=1" it returns "abc", because
            // the lowercased URL is used.
            get
            {
                var url = (Sy.String)this.DetailUrl.ToLower();
                var starter = "pid=";
                var ender = "&";
                if (url.Contains(starter) && url.Contains(ender))
                {

                    return url.Mid(starter, ender);

                }
                // A URL without both markers yields "NotFound", and Deal passes that same value to
                // every VariantAttr it builds.
                return "NotFound";
            }
        }

        #region
        /// <summary>
        /// Read-only alias of DetailUrl.
        /// </summary>
        public string Url => DetailUrl;
        /// <summary>
        /// Set by Deal from the page through the shared keyword helper.
        /// </summary>
        public List<string> Keyword { get; set; }


        /// <summary>
        /// Replaced on every Deal run with the rewritten image addresses, and left empty when the
        /// page has none.
        /// </summary>
        public List<string> PageImages { get; set; }
        [UIAdapter("标题", Width = 230)]
        public string Name { get; set; }
        /// <summary>
        /// Deal always resets this to an empty string.
        /// </summary>
        public string Shopname { get; set; }
        [NonSQL]
        [UIAdapter("属性", Width = 200)]
        public string AttributesJson => Attributes.ToJson();
        /// <summary>
        /// Filled by DealDom from the DOM or by Deal from the swatch script; each Attribute's index
        /// is its position in this list.
        /// </summary>
        public List<Attribute> Attributes { get; set; }
        /// <summary>
        /// Always false.
        /// </summary>
        public bool HasAttributeID => false;

        /// <summary>
        /// The variant combinations Deal builds from Attributes; null when there are no attributes.
        /// </summary>
        public List<VariantAttr> Products { get; set; }
        /// <summary>
        /// Highlight rows as "key:value" text joined with "|".
        /// </summary>
        public string Sketch { get; set; }
        [NonSQL]
        public string Sketch_Html => SingletonOtherObject<Cls_DefaultProperty>.Instance.get_Sketch_Html(this);
        /// <summary>
        /// Merged result of the three description passes in Deal; the whole dictionary is replaced
        /// on each run.
        /// </summary>
        public Dictionary<string, string> Description_Kv { get; set; }
        [NonSQL]
        public string Description => SingletonOtherObject<Cls_DefaultProperty>.Instance.get_Description_Html(this);
        [NonSQL]
        public string DescriptionNoBrand => SingletonOtherObject<Cls_DefaultProperty>.Instance.get_Description_Html(this, false);

        [NonSQL]
        [UIAdapter("简介", Width = 265)]
        public string Description_Kv_Json => SingletonOtherObject<Cls_DefaultProperty>.Instance.get_Description_Json(this).RemoveEscape_Java();

        public string Category { get; set; }
        /// <summary>
        /// The breadcrumb names joined with "&gt;"; names "Home", "Clothing", "Shirts" give
        /// "Home&gt;Clothing&gt;Shirts", while Category holds only "Shirts".
        /// </summary>
        public string CategoryDetail { get; set; }
        [NonSQL]
        public string ExportColor { get; set; }
        [NonSQL]
        public string ExportSize { get; set; }
        [NonSQL]
        public string[] Colors => AttributeHelper.Instance.GetColorInAtts(this.Attributes);
        [NonSQL]
        public string[] Sizes => AttributeHelper.Instance.GetSizeInAtts(this.Attributes);
        public string CnPlatform => Task.AdtPlatform().GetDescription();
        public string EnPlatform => Task.AdtPlatform().ToString();
        public string TaskName => Task.Name;
        [NonSQL]
        public UploadResult UploadResult { get; set; }

        public string CollectTime
        {
            get
            {
                return this._CollectTime;
            }
            // Changes are written back only once the record is initialised, so loading from the
            // database does not trigger a write.
            set
            {
                this._CollectTime = value;
                if (base.Inited)
                {
                    base.Edt(new string[] { "CollectTime" });
                }
            }
        }

        [NonSQL]
        public string PageImageJson => SingletonOtherObject<Cls_DefaultProperty>.Instance[this];

        [NonSQL]
        public string PageImagesVerticalLine => SingletonOtherObject<Cls_DefaultProperty>.Instance.get_ImagesVerticalLine(this);
        [NonSQL]
        public string PageImagesComma => SingletonOtherObject<Cls_DefaultProperty>.Instance.get_ImagesComma(this);
        [NonSQL]
        public string PageImagesSemicolon => SingletonOtherObject<Cls_DefaultProperty>.Instance.get_ImagesSemicolon(this);
        [NonSQL]
        public string AllImageJson => SingletonOtherObject<Cls_DefaultProperty>.Instance.get_AllImage_Json(this);
        [NonSQL]
        public List<string> AllImages => SingletonOtherObject<Cls_DefaultProperty>.Instance.get_AllImage(this);
        public List<ImageInfo> AllImagesWithInfo => SingletonOtherObject<Cls_DefaultProperty>.Instance.get_AllImagesWithInfo(this);
        #endregion
        #region

        /// <summary>
        /// Always an empty string.
        /// </summary>
        public string Description_Text => "";
        #endregion

        public INF_Detail_Property Clone()
        {
            // MemberwiseClone is shallow, so the copy shares Attributes, PageImages, Products and
            // the other lists with this record.
            return MemberwiseClone() as INF_Detail_Property;
        }
        /// <summary>
        /// 获取本模型按颜色属性克隆的数组，需要设置颜色探测 Colors 属性
        /// </summary>
        /// <returns></returns>
        public INF_Detail_Property[] CloneByColor()
        {
            // The lambda is how each copy gets its own colour written into ExportColor.
            return AttributeHelper.Instance.CloneByOneAtt(this, this.Colors, (o, v) => o.ExportColor = v);
        }
        /// <summary>
        /// 获取本模型按尺寸属性克隆的数组，需要设置尺寸探测 Sizes 属性
        /// </summary>
        /// <returns></returns>
        public INF_Detail_Property[] CloneBySize()
        {
            // Same as CloneByColor, but writes each size into ExportSize.
            return AttributeHelper.Instance.CloneByOneAtt(this, this.Sizes, (o, v) => o.ExportSize = v);
        }

        public void Deal(Action<string> UILog = null)
        {
            // When page fetching is off, only the collect time is stamped and nothing is parsed.
            if (Task.DoPage)
            {
                // Fetches the page text through the shared HTML helper.
                string Page = Global_Fun.GetHtml(this.DetailUrl);

                // Page is a string, so this calls the parsing overload rather than this method
                // again.
                Deal(Page);
                // Pauses half a second after each detail fetch to pace requests.
                Thread.Sleep(500);
            }
            else
            {
                // Goes through the setter, so an initialised record writes only CollectTime back.
                CollectTime = DataTimeFormat.Default();
            }


        }

        /// <summary>
        /// Naming and save paths are worked out by Cls_DefaultProperty, which is handed this
        /// record.
        /// </summary>
        public string GetImageName(string url) => SingletonOtherObject<Cls_DefaultProperty>.Instance.GetImageName(this, url);

        public string GetImageSavePath(ImageInfo url, bool p, bool t, bool i, bool m) => SingletonOtherObject<Cls_DefaultProperty>.Instance.GetImageSavePath(this, url, p, t, i, m);


        public void Deal(string html, Action<string> UILog = null)
        {
            // An empty page is logged and the record is left unsaved.
            if (string.IsNullOrEmpty(html))
            {
                Debug.PrintHtmltoFile("Flipkart:GetDetail_HtmlIsNullError", html, "");
                return;
            }


            // Wrapped as Sy.String for its Mid, Split and After helpers; html itself stays a plain
            // string.
            var Page = (Sy.String)html;
            // The price is found only by this exact class list, so a page without it falls through
            // to the "-1" sentinel.
            var PriceValueH = "<div class=\"_1vC4OE _3qQ9m1\">";
            string PriceValueStr = null;
            if (html.Contains(PriceValueH))
            {
                // Mid takes the text between the marker and the next "</div>" after it.
                PriceValueStr = Page.Mid(PriceValueH, "</div>");
            }

            if (!string.IsNullOrEmpty(PriceValueStr))
            {
                // The first character is taken as the currency symbol and the rest as the amount
                // text, so "₹1,299" gives the unit from "₹" and the value "1,299".
                Unit = SingletonOtherObject<Cls_DefaultProperty>.Instance.GetUnit(PriceValueStr[0].ToString());
                PriceValue = PriceValueStr.Substring(1);
            }
            else
            {
                Unit = UnitEnum.Unknow;
                PriceValue = "-1";
            }

            // Without this marker Name keeps its earlier value; with it the text is unescaped
            // after extraction.
            var NameStarter = "<div class=\"_3aS5mM\"><p>";
            if (html.Contains(NameStarter))
            {
                Name = Page.Mid(NameStarter, "</p>");
                Name = Name.RemoveEscape_HTML();
            }
            Shopname = "";
            var starter = "<span class=\"_2YJn2R\">";
            var removestarter = "<div class=\"_20yN1P _3eQYiv\">";
            if (html.Contains(starter))
            {
                // Every fragment after a highlight span that also holds the closing marker gives
                // one row; "Color</span><span>Blue</span>" becomes "Color:Blue" after the two
                // replacements.
                var DescriptionKv = Page.Split(starter, StringSplitOptions.None).ToList();
                // Sketch is reset only when the highlight marker exists, so a page without it
                // keeps the old Sketch.
                Sketch = "";
                foreach (var item in DescriptionKv)
                {
                    if (item.Contains(removestarter))
                    {
                        string text = item.Before(removestarter);
                        text = text.Replace("</span><span>", ":").Replace("</span>", "");
                        // The highlights are joined with "|"; Sketch starts afresh above, so a
                        // page read again gives them once.
                        if (!string.IsNullOrEmpty(Sketch))
                        {
                            Sketch += "|";
                        }
                        Sketch += text;
                    }
                }
            }
            //描述2
            var DescriptionStarter = "<div class=\"col col-3-12 _1kyh2f\">";
            // In the first pass a key runs up to the first "</div>" after its marker.
            var DescriptionStarterE = "</div>";
            var DescriptionValueStarter = "<div class=\"col col-9-12 _1BMpvA\">";
            var DescriptionValueStarterE = "</div>";
            var Description_Kv_Dic = new Dictionary<string, string>();
            // The three description passes share one dictionary; the first pass to produce a key
            // keeps it.
            GetDesCription(html, DescriptionStarter, DescriptionStarterE, DescriptionValueStarter, DescriptionValueStarterE, Description_Kv_Dic);

            //描述2-1
            DescriptionStarter = "<div class=\"_2THx53\">";
            // This pass reuses "</div>" as the key end, since DescriptionStarterE is not
            // reassigned here.
            DescriptionValueStarter = "<div class=\"_1aK10F\"><p>";
            DescriptionValueStarterE = "</p>";
            GetDesCription(html, DescriptionStarter, DescriptionStarterE, DescriptionValueStarter, DescriptionValueStarterE, Description_Kv_Dic);

            //描述3
            DescriptionStarter = "<td class=\"_3-wDH3 col col-3-12\">";
            // Specification rows: the key cell ends at "</td>" and the value is the first list
            // item in the row.
            DescriptionStarterE = "</td>";
            DescriptionValueStarter = "<li class=\"_3YhLQA\">";
            DescriptionValueStarterE = "</li>";
            GetDesCription(html, DescriptionStarter, DescriptionStarterE, DescriptionValueStarter, DescriptionValueStarterE, Description_Kv_Dic);

            // Replaces any earlier dictionary, even with an empty one.
            Description_Kv = Description_Kv_Dic;

            // Swatch data from the script is used only when DealDom found no attributes.
            if (Attributes == null || Attributes.Count == 0)
            {
                // The swatch text runs to the next double quote.
                var attrlststart = "\"swatchIds\":\"";
                var attrs = new List<Attribute>();
                if (html.Contains(attrlststart))
                {
                    // Expected format is "Name:v1,v2;Name2:v3". Each entry becomes one attribute
                    // whose index is its position.
                    var attrValue = (string)Page.Mid(attrlststart, "\"");
                    var attrValues = new List<string>();
                    if (attrValue.Contains(";"))
                    {
                        attrValues = attrValue.Split(new char[] { ';' }).ToList();
                    }
                    else
                    {
                        attrValues.Add(attrValue);
                    }

                    foreach (var item in attrValues)
                    {
                        // Entries without ":" are dropped; "Color:Red,Blue;Size:S,M" gives
                        // attribute 0 Color with Red and Blue, and attribute 1 Size with S and M.
                        if (item.Contains(":"))
                        {
                            var AttrName = item.Split(new char[] { ':' })[0];
                            var AttrValue = item.Split(new char[] { ':' })[1];
                            var AttrBuff = AttrValue.Split(new char[] { ',' });

                            attrs.Add(new Attribute(attrs.Count, AttrName, AttrBuff));
                        }
                    }
                    // Set even when no entry parsed, leaving an empty list.
                    Attributes = attrs;
                }
            }

            #region 图片
            // The marker has no closing quote, so it also matches class names that only begin with
            // it.
            var ImageStarter = "<div class=\"_2_AcLJ";
            var PageImageslst = new List<string>();
            if (html.Contains(ImageStarter))
            {

                // Fragments without a background image, such as the text before the first marker,
                // are skipped by the check below.
                var ImageStarterlst = html.Split(new string[] { ImageStarter }, StringSplitOptions.None);
                foreach (var item in ImageStarterlst)
                {
                    var imageBlock = (Sy.String)item;
                    var ImageExplainStarter = "background-image:url(";
                    if (imageBlock.Contains(ImageExplainStarter))
                    {
                        // Every "/width/height/" path segment is rewritten to 1500x1500, and the
                        // "?q=" quality suffix is cut off.
                        System.Text.RegularExpressions.Regex RemoveReg = new System.Text.RegularExpressions.Regex(@"/\d+/\d+/");
                        string ImageExplain = imageBlock.Mid(ImageExplainStarter, ")");

                        ImageExplain = RemoveReg.Replace(ImageExplain, @"/1500/1500/");
                        // For ".../image/128/128/a.jpeg?q=70" the result is
                        // ".../image/1500/1500/a.jpeg".
                        if (ImageExplain.Contains("?q="))
                            ImageExplain = ImageExplain.Split(new string[] { "?q=" }, StringSplitOptions.None)[0];

                        PageImageslst.Add(ImageExplain);
                    }
                }
            }
            // Replaced even when empty, so old images do not survive a re-read.
            PageImages = PageImageslst;

            #endregion

            // Builds the cartesian product of all attribute values. For example, 2 colours and 3
            // sizes give 6 variants, each copied from the previous round.
            if (Attributes == null || Attributes.Count <= 0)
            {
                Products = null;
            }
            else
            {
                // lstAt1 holds the finished combinations, and lstAt2 collects the next round.
                var lstAt1 = new List<VariantAttr>();
                var lstAt2 = new List<VariantAttr>();
                bool First = true;
                foreach (var item in Attributes)
                {
                    foreach (var value in item.Values)
                    {
                        if (First)
                        {
                            // Only the first attribute seeds fresh variants; later attributes
                            // extend clones of the previous round.
                            lstAt2.Add(new VariantAttr(this.PID, new List<string>() { value }, Attributes, PageImages, PriceValueStr));
                        }
                        else
                        {
                            // Values form the outer loop, so Color [Red, Blue] then Size [S, M]
                            // gives Red+S, Blue+S, Red+M, Blue+M; an attribute with no values
                            // leaves the next round empty, and Products ends empty.
                            foreach (var va in lstAt1)
                            {
                                var variant = va.Clone();
                                variant.AddAttrValue(item, value);
                                lstAt2.Add(variant);
                            }
                        }
                    }
                    // Swaps buffers: lstAt1 always holds the finished combinations of the
                    // attributes seen so far.
                    lstAt1.Clear();
                    lstAt1.AddRange(lstAt2);
                    lstAt2.Clear();
                    First = false;
                }
                this.Products = lstAt1;
                // IDs are computed only after all combinations exist, from the full attribute
                // list.
                this.Products.ForEach(Product => Product.CalcID(this.Attributes));
            }

            Keyword = VELVERO.Imp_Common.Instance.GetKeywordsFromHtmlPage(html);

            #region 目录

            // Category path comes from the first ld+json script. Each "item" fragment's name is
            // appended with ">", and Category ends as the last name.
            var CatgoryStarter = @"<script type=""application/ld+json"" nonce=";
            var CatgoryEndStarter = "</script>";
            // Only the first such script is read, up to its closing tag.
            if (Page.ContainsAll(new string[] { CatgoryStarter, CatgoryEndStarter }))
            {
                var CatgoryHtml = Page.Mid(CatgoryStarter, CatgoryEndStarter);

                var itemListElementHead = "itemListElement";
                if (CatgoryHtml.Contains(itemListElementHead))
                {
                    // Cutting after "itemListElement" keeps names before the breadcrumb list out
                    // of the path.
                    CatgoryHtml = CatgoryHtml.After(itemListElementHead);
                }

                var items = "item";
                if (CatgoryHtml.Contains(items))
                {
                    // Reset only when "item" fragments exist; otherwise CategoryDetail and
                    // Category keep their earlier values.
                    CategoryDetail = "";
                    var CatgoryHtmlValue = CatgoryHtml.Split(items, StringSplitOptions.None);
                    foreach (var CatgoryItem in CatgoryHtmlValue)
                    {
                        var CatgoryItemStarter = "\"name\":\"";
                        var CatgoryItemEnd = "\"";
                        if (CatgoryItem.ContainsAll(new string[] { CatgoryItemStarter, CatgoryItemEnd }))
                        {
                            if (!string.IsNullOrEmpty(CategoryDetail))
                            {
                                CategoryDetail += ">";
                            }
                            var CatgoryItemValue = CatgoryItem.Mid(CatgoryItemStarter, CatgoryItemEnd);
                            CategoryDetail += CatgoryItemValue;
                            Category = CatgoryItemValue;
                        }
                    }
                }
            }
            #endregion
            // Sets the field directly so the setter does not issue its own partial update; the
            // full update follows.
            this._CollectTime = DataTimeFormat.Default();
            // The full update writes every field parsed above in one call.
            base.Edt();
        }


        /// <summary>
        /// The key is the fragment text before the key end marker, and the value lies between the
        /// value markers. Duplicate keys are ignored, so the first one wins.
        /// </summary>
        private void GetDesCription(string html, string SpliterDesc, string SpliterDescE, string SpliterDescValue, string SpliterDescValueE, Dictionary<string, string> DescriptionValue)
        {
            if (html.Contains(SpliterDesc))
            {
                // Fragment 0, the text before the first key marker, is not skipped: if it holds a
                // value marker it is stored under its leading text as key.
                var DescriptionValuekv = html.Split(new string[] { SpliterDesc }, StringSplitOptions.None);
                foreach (var Descriptionitem in DescriptionValuekv)
                {
                    var DescriptionTemp = (Sy.String)Descriptionitem;
                    // The key is taken untrimmed, so any markup between the marker and the key end
                    // stays in it.
                    var DescriptionKey = (string)DescriptionTemp.Split(new string[] { SpliterDescE }, StringSplitOptions.None)[0];

                    if (DescriptionTemp.Contains(SpliterDescValue))
                    {
                        // Each fragment ends at the next key marker, so the value comes from the
                        // same row as its key.
                        var value = (string)DescriptionTemp.Mid(SpliterDescValue, SpliterDescValueE);
                        if (!DescriptionValue.Keys.Contains(DescriptionKey))
                        {
                            DescriptionValue.Add(DescriptionKey, value);
                        }

                    }
                }
            }
        }


        /// <summary>
        /// Reads variant options from the rendered DOM, one block per option group. Fragment 0
        /// precedes the first block and is skipped.
        /// </summary>
        public void DealDom(string Page, Action<string> UILog = null)
        {
            // Group name to option values; the entries become Attributes in the order they are
            // enumerated.
            Dictionary<string, List<string>> Attrs = new Dictionary<string, List<string>>();
            var fullstarter = @"<div class=""_2a2WU_"">";
            var PageHTML = (Sy.String)Page;
            if (PageHTML.Contains(fullstarter))
            {
                var StrlistHtml = PageHTML.Split(fullstarter, StringSplitOptions.None);
                for (int i = 1; i < StrlistHtml.Length; i++)
                {
                    var starterII = "<span";
                    if (StrlistHtml[i].Contains(starterII))
                    {
                        // The group name is the text of the first span in the block.
                        string skey = StrlistHtml[i].Mid(">", "</span>");

                        var starter = @"<li class=""_3hSwtk";
                        if (StrlistHtml[i].Contains(starter))
                        {
                            // Splitting on the list-item marker gives one fragment per option, and
                            // the text before the first option is read the same way.
                            var StrlstHtml = StrlistHtml[i].Split(starter, StringSplitOptions.None);
                            foreach (var NameItem in StrlstHtml)
                            {
                                var optionItem = (Sy.String)NameItem;
                                var Name_Starter = "<a";
                                var Name_End = "/a>";
                                string svalue = "";
                                if (optionItem.ContainsAll(new string[] { Name_Starter, Name_End }))
                                {
                                    var anchor = optionItem.Mid(Name_Starter, Name_End);

                                    if (anchor.ContainsAll(new string[] { ">", "<" }))
                                    {
                                        // For `<a href="x">Blue</a>` the first Mid gives `
                                        // href="x">Blue<` and this one gives "Blue".
                                        svalue = anchor.Mid(">", "<");
                                        if (!string.IsNullOrEmpty(svalue))
                                        {
                                            if (Attrs.Keys.Contains(skey))
                                            {
                                                Attrs[skey].Add(svalue);
                                            }
                                            else
                                            {
                                                Attrs.Add(skey, new List<string>() { svalue });
                                            }
                                        }
                                        else
                                        {
                                            // When the anchor text is empty, the option value is
                                            // read from a div instead.
                                            Name_Starter = "<div class=\"_2h52bo _15sV4W _3xOS0O";
                                            Name_End = "</div>";
                                            if (optionItem.ContainsAll(new string[] { Name_Starter, Name_End }))
                                            {
                                                svalue = optionItem.Mid(Name_Starter, Name_End);
                                                var stempvalueStarter = ">";
                                                if (svalue.Contains(stempvalueStarter))
                                                    svalue = svalue.Split(new char[] { '>' })[1];
                                                if (Attrs.Keys.Contains(skey))
                                                {
                                                    Attrs[skey].Add(svalue);
                                                }
                                                else
                                                {
                                                    Attrs.Add(skey, new List<string>() { svalue });
                                                }
                                            }
                                        }
                                    }
                                }

                            }
                        }

                    }

                }

            }
            // Attributes are always replaced, and are left empty when the DOM has no option
            // blocks.
            this.Attributes = new List<Attribute>();
            foreach (var item in Attrs)
            {
                // Each group gets its position as index, so the first group is 0.
                this.Attributes.Add(new Attribute(this.Attributes.Count, item.Key, item.Value.ToArray()));
            }
        }
        public void Deal(string Page, string DomPage, Action<string> UILog = null)
        {
            // DOM options must be parsed first, so Deal falls back to the swatch script only when
            // none were found.
            DealDom(DomPage);
            // Deal then overwrites every other field from the static page and saves the record.
            Deal(Page);
        }
    }
}
