/*
 * Scrapes Jumia product data by matching literal HTML markers in fetched pages. Collecte is the
 * platform entry point: it recognises Jumia URLs, maps countries to domains and task modes to page
 * types, and imports single product URLs as Detail records. ListPageSlover walks a task's list
 * pages, cuts each page into product blocks, wraps each block's fields in a DetailSimple and turns
 * each into a Detail whose constructor calls Add. DetailSlover builds a Detail for one URL and
 * runs Deal on its HTML, which fills price, name, shop, specs, attributes, images, variants,
 * keywords and category, then calls Edt once. Formatting of images, descriptions and prices is
 * delegated to the shared Cls_DefaultProperty singleton.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Imp_Jumia
{
    using Inf_Collecting;
    using Inf_Jumia;
    using Sy.Extension;
    using Sy.Text;
    using Sy.UI.Common;
    using System.Threading;
    using VELVERO;

    /// <summary>
    /// Plain holder for the fields read from one list-page product block; it implements both
    /// interfaces so the Detail constructor can read Title and Price from one and URL from the
    /// other.
    /// </summary>
    class DetailSimple : Inf_Jumia.INF_DetailSimple, Inf_Collecting.INF_DetailSimple
    {
        public DetailSimple() { }
        /// <summary>
        /// The price argument is expected to be the currency text already joined to the number, as
        /// GetProductsFromListPage builds it; Detail later splits it back into unit and value.
        /// </summary>
        public DetailSimple(string uRL, string title, string price, string category, string off)
        {
            URL = uRL;
            Title = title;
            Price = price;
            Category = category;
            Off = off;
        }
        public string URL { get; set;}
        public string Title { get; set;}
        public string Price { get; set;}
        public string Category { get; set;}
        public string Off { get; set;}
    }

    /// <summary>
    /// 采集
    /// </summary>
    public class Collecte : SingletonObject<Collecte>, INF_Collecte
    {
        /// <summary>
        /// Both solver properties return the shared singleton instances, so every caller works on
        /// the same solver objects.
        /// </summary>
        public INF_ListPageSlover ListPageSlover { get { return SingletonOtherObject<ListPageSlover>.Instance; } }
        public INF_DetailSlover DetailSlover { get { return SingletonOtherObject<DetailSlover>.Instance; } }
        public string PidName { get { return "URL"; } }
        public string PidAbbreviation { get { return "URL"; } }

        public Platform Platform { get { return Platform.Jumia; } }
        public string CreateSQL { get { return Detail.GetCreateSQL(); } }
        /// <summary>
        /// The argument must already be lower-cased; ImportDetail lower-cases it before calling.
        /// </summary>
        public bool CheckFormURL(string LowerUrl) { return LowerUrl.Contains(".jumia."); }
        public bool CheckFromTaskMode(TaskMode TaskMode)
        {
            // Only ProductList and DetailPage pass; any other TaskMode value returns false.
            return new List<TaskMode> { TaskMode.ProductList, TaskMode.DetailPage }.Contains(TaskMode);
        }
        public Sy.Enum.Item[] GetAllCountry()
        {
            return Sy.Enum.GetItems<Country>();
        }
        public string GetDomainFromCountry(Sy.Enum.Item item)
        {
            var country= item as Sy.Enum.Item<Country>;
            return "https://"+ country.Enum.ToString().Replace("_",".") + "/";
        }
        public PageType GetPageTypeFormUrl(string URL)
        {
            var _detailSuffix = ".html";
            // Any URL containing ".html" anywhere, including in its query, counts as a detail
            // page; all others are treated as list pages.
            if (URL.Contains(_detailSuffix))
                return PageType.Detail;
            return PageType.List;
        }

        public Sy.Enum.Item[] GetSupportedTaskMode()
        {
            return Sy.Enum.GetItems<TaskMode>();
        }
        public PageType GetPageTypeTaskMode(Sy.Enum.Item item)
        {
            var modeItem = item as Sy.Enum.Item<TaskMode>;
            // GetSupportedTaskMode offers every TaskMode item, so modes other than these two are
            // rejected here with NotSupportedException.
            switch ((TaskMode)modeItem)
            {
                case TaskMode.DetailPage:
                    return PageType.Detail;
                case TaskMode.ProductList:
                    return PageType.List;
                default:
                    throw new NotSupportedException("本平台不支持的任务模式");
            }

        }
         /// <summary>
         /// Returns false only when a full URL fails the platform check, and only then is uILog
         /// called; on success the Detail constructor calls Add and the new object is not kept
         /// here.
         /// </summary>
         public bool ImportDetail(Model_Task task, string str, Mod_GlobalVariables.LogSub uILog)
        {
            // Input without "http" is taken as a bare product slug and wrapped in the Nigerian
            // domain plus ".html". Only full URLs are checked against the platform.
            if (!str.ToLower().Contains("http"))
            {
                str = "https://www.jumia.com.ng/" + str + ".html";
            }
            else if (!CheckFormURL(str.ToLower()))
            {
                uILog("平台校验不通过"+str);
                return false;
            }
            new Detail(task, str);
            return true;
        }

        /// <summary>
        /// Performs no conversion: the target is copied into tempURL unchanged and false is
        /// returned.
        /// </summary>
        public bool ConvertUrl(Sy.String targetUrl, ref string tempURL)
        {
            tempURL = targetUrl;
            return false;
        }
    }

    /// <summary>
    /// One collected product. It is created with a task and URL (plus price and title from list
    /// pages), filled by Deal from the page HTML, and exposes many derived read-only views for
    /// export and display, most marked NonSQL.
    /// </summary>
    [Sy.Data.SQLFullName]
    public class Detail : Sy.Data.SqlObject<Detail>, Inf_Collecting.INF_Detail_Property, Inf_Collecting.INF_ExportProperty, INF_Detail_Function
    {
        /// <summary>
        /// Source for both Url and PID; PID is parsed from it on every read.
        /// </summary>
        public string DetailUrl { get; set; }

        public Detail() { }
        /// <summary>
        /// Used for imported URLs: only task and URL are set before Add, and the remaining fields
        /// stay unset until Deal runs.
        /// </summary>
        public Detail(Model_Task task, string url)
        {
            Task = task;
            DetailUrl = url;
            Add();
        }
        /// <summary>
        /// The list-page price text is split by Cls_DefaultProperty into a value and a UnitEnum.
        /// With a null list the object calls Add itself; otherwise it is only appended to the list
        /// and Add is left to the caller.
        /// </summary>
        public Detail(Model_Task task, string url,string price, string title, List<Detail> lst)
        {
            Task = task;
            DetailUrl = url;
            PriceValue = SingletonOtherObject<Cls_DefaultProperty>.Instance.get_PriceValue(price);
            Unit = SingletonOtherObject<Cls_DefaultProperty>.Instance.GetUnit(price);
            Name = title;

            if (lst == null) Add();
            else lst.Add(this);
        }
        /// <summary>
        /// The URL is read through the Inf_Collecting view of the product, while Price and Title
        /// come through the Inf_Jumia view.
        /// </summary>
        public Detail(Model_Task task, Inf_Jumia.INF_DetailSimple product, List<Detail> lst):this(task,((Inf_Collecting.INF_DetailSimple)product).URL,product.Price,product.Title,lst)
        {
        }
        [Sy.Data.SQLEnumKey(SQLKey.Task)]
        public Model_Task Task { get; set; }
        [Sy.Data.NonSQL]
        [UIAdapter("价格", Width = 80)]
        public string Price { get { if (Unit == UnitEnum.Unknow || PriceValue == "-1") { return "-1"; } else return Unit.ToString() + " " + PriceValue; } }
        [Sy.Data.NonSQL]
        public string Unit_Str { get { return Unit.ToString(); } }
        [Sy.Data.NonSQL]
        public string Unit_Symbol { get { return Unit.GetDescription(); } }
        public UnitEnum Unit { get; set; }
        public string PriceValue { get; set; }
        [UIAdapter("产品ID", Width = 90)]
        public string PID
        {
            // Example: ".../power-bank-12345.html?x=1" is lower-cased and split on '-', the last
            // piece is "12345.html?x=1", and the text before ".html" gives "12345". A URL without
            // '-' or whose last piece lacks ".html" gives "NotFound".
            get
            {
                var lowerUrl = DetailUrl.ToLower();
                char spliter = '-';
                if(lowerUrl.Contains(spliter))
                {
                    var arr = lowerUrl.Split(spliter);
                    var lastPart = arr[arr.Length - 1];
                    if (lastPart.Contains(".html"))
                    {
                        return lastPart.Split(new string[] { ".html" },StringSplitOptions.None)[0];
                    }
                }
                return "NotFound";
            }
        }
        public string Url { get { return DetailUrl; } }
        public List<string> Keyword { get; set; }
        public List<string> PageImages { get; set; }
        [UIAdapter("标题", Width = 230)]
        public string Name { get; set; }
        public string Shopname { get; set; }
        [Sy.Data.NonSQL]
        [UIAdapter("属性", Width = 240)]
        public string AttributesJson { get { return Sy.Data.JsonObject.ToJson(Attributes); } }
        public List<Inf_Collecting.Attribute> Attributes{ get; set; }
        /// <summary>
        /// Always false, so attribute values carry no separate IDs for this platform.
        /// </summary>
        public bool HasAttributeID { get {  return false; } }
        public List<VariantAttr> Products { get; set; }
        public string Sketch { get; set; }
        [Sy.Data.NonSQL]
        public string Sketch_Html { get { return SingletonOtherObject<Cls_DefaultProperty>.Instance.get_Sketch_Html(this); } }
        public Dictionary<string, string> Description_Kv { get; set; }
        public string Description { get { return SingletonOtherObject<Cls_DefaultProperty>.Instance.get_Description_Html(this, true); } }
        public string DescriptionNoBrand { get { return SingletonOtherObject<Cls_DefaultProperty>.Instance.get_Description_Html(this,false); } }
        [Sy.Data.NonSQL]
        [UIAdapter("简介", Width = 270)]
        public string Description_Kv_Json { get { return Sy.Text.Encode.RemoveEscape_Java(SingletonOtherObject<Cls_DefaultProperty>.Instance.get_Description_Json(this)); } }
        public string Category { get; set; }
        public string CategoryDetail { get; set; }
        [Sy.Data.NonSQL]
        public string ExportColor { get; set; }
        [Sy.Data.NonSQL]
        public string ExportSize { get; set; }
        [Sy.Data.NonSQL]
        public string[] Colors { get { return Inf_Collecting.AttributeHelper.Instance.GetColorInAtts(Attributes); } }
        [Sy.Data.NonSQL]
        public string[] Sizes { get { return Inf_Collecting.AttributeHelper.Instance.GetSizeInAtts(Attributes); } }
        /// <summary>
        /// CnPlatform, EnPlatform and TaskName all dereference Task, so they need Task to be set.
        /// </summary>
        public string CnPlatform { get { return Task.AdtPlatform().GetDescription(); } }
        public string EnPlatform { get { return Task.AdtPlatform().ToString(); } }
        public string TaskName { get { return Task.Name; } }
        [Sy.Data.NonSQL]
        public UploadResult UploadResult { get; set; }
        private string _CollectTime;
        /// <summary>
        /// The setter calls Edt("CollectTime") only once Inited is true. Deal(html) writes the
        /// backing field directly and relies on its final Edt() instead.
        /// </summary>
        public string CollectTime
        {
            get
            {
                return _CollectTime;
            }
            set
            {
                _CollectTime = value;
                if (Inited)
                {
                    Edt("CollectTime");
                }
            }
        }
        [Sy.Data.NonSQL]
        public string PageImageJson { get { return SingletonOtherObject<Cls_DefaultProperty>.Instance[this]; } }
        [Sy.Data.NonSQL]
        public string PageImagesVerticalLine { get { return SingletonOtherObject<Cls_DefaultProperty>.Instance.get_ImagesVerticalLine(this); } }
        [Sy.Data.NonSQL]
        public string PageImagesComma { get { return SingletonOtherObject<Cls_DefaultProperty>.Instance.get_ImagesComma(this); } }
        [Sy.Data.NonSQL]
        public string PageImagesSemicolon { get { return SingletonOtherObject<Cls_DefaultProperty>.Instance.get_ImagesSemicolon(this); } }
        [Sy.Data.NonSQL]
        public string AllImageJson { get { return SingletonOtherObject<Cls_DefaultProperty>.Instance.get_AllImage_Json(this); } }
        [Sy.Data.NonSQL]
        public List<string> AllImages
        {
            get
            {
                return SingletonOtherObject<Cls_DefaultProperty>.Instance.get_AllImage(this);
            }
        }
        public List<ImageInfo> AllImagesWithInfo
        {
            get
            {
                return SingletonOtherObject<Cls_DefaultProperty>.Instance.get_AllImagesWithInfo(this);
            }
        }
        public string Description_Text { get; set; }
        /// <summary>
        /// MemberwiseClone is shallow: the clone shares the same lists and dictionaries as this
        /// object, so changing a list through one changes it for both.
        /// </summary>
        public INF_Detail_Property Clone()
        {
            return (INF_Detail_Property)MemberwiseClone();
        }
        public INF_Detail_Property[] CloneByColor()
        {
            // Makes one copy per entry in Colors, each with ExportColor set to that color;
            // CloneBySize does the same with Sizes and ExportSize.
            return AttributeHelper.Instance.CloneByOneAtt(this, Colors, (o, v) => o.ExportColor = v);
        }
        public INF_Detail_Property[] CloneBySize()
        {
            return AttributeHelper.Instance.CloneByOneAtt(this, Sizes, (o, v) => o.ExportSize = v);
        }
        /// <summary>
        /// Fetches and parses only when the task's DoPage flag is set, then waits 500 ms before
        /// returning, which spaces out page requests. Otherwise it only stamps CollectTime through
        /// the setter, which calls Edt when Inited.
        /// </summary>
        public void Deal( Action<string> UILog = null)
        {
            if (Task.DoPage)
            {
                string html = Global_Fun.GetHtml(DetailUrl);
                Deal(html);
                Thread.Sleep(500);
            }
            else
            {
                CollectTime= Sy.DataTimeFormat.Default();
            }
        }
        
        public string GetImageName(string url)
        {
            return SingletonOtherObject<Cls_DefaultProperty>.Instance.GetImageName(this, url);
        }
        public string GetImageSavePath(Inf_Collecting.ImageInfo url, bool p, bool t, bool i, bool m)
        {
            return SingletonOtherObject<Cls_DefaultProperty>.Instance.GetImageSavePath(this, url, p, t, i, m);
        }
        /// <summary>
        /// Parses the product page with literal marker matching. Each section runs only when its
        /// marker is present, so a missing marker leaves that field unchanged, except
        /// Description_Kv, Attributes and PageImages, which are always replaced. Empty HTML is
        /// dumped to a debug file and the method returns before Edt.
        /// </summary>
        public void Deal(string html,  Action<string> UILog = null)
        {
            if (string.IsNullOrEmpty(html))
            {
                Sy.Debug.PrintHtmltoFile("Jumia:GetDetail_HtmlIsNullError", html, "");
                return;
            }
            Sy.String html_str = html;
            #region 货币单位
            //价格和货币单位
            //<span data-currency-iso="NGN" data-price="" dir="ltr" style="display: none;">
            string UnitSpliter = "<span data-currency-iso=\"NGN\"";
            // Only a currency span for NGN is recognised. The text after the first '>' in the span
            // becomes the symbol, so "X>Y" yields "Y", which GetUnit maps to a UnitEnum.
            if (html.Contains(UnitSpliter))
            {
                string UnitSymble = Sy.Text.Encode.RemoveEscape_HTML(html_str.Mid(UnitSpliter, "</span>"));
                if (UnitSymble.Contains('>'))
                {
                    var symbol= UnitSymble.Split('>')[1];
                    Unit = SingletonOtherObject<Cls_DefaultProperty>.Instance.GetUnit(symbol);
                }
            }
            #endregion
            #region 价格值
            string priceSpliter = "<span dir=\"ltr\" data-price=\"";
            if (html.Contains(priceSpliter))
            {
                // The raw attribute text is kept, including any thousands separator; it is not
                // converted to a number.
                PriceValue = html_str.Mid(priceSpliter, "\"");

                //<span data-currency-iso="NGN" data-price="5,900" dir="ltr">
            }
            #endregion

            #region 名称
            //<h1 class="title">Power-Bank 30 000 mAh *** BEST SELLER ***</h1>
            var TitleSpliter = "<h1 class=\"title\">";
            if (html.Contains(TitleSpliter))
            {
                Name = html_str.Mid(TitleSpliter, "</h1>");
                Name = Sy.Text.Encode.RemoveEscape_HTML(Name);
            }
            #endregion

            #region ShopName
            //"shopName":"限攻u",
            var ShopNameSpliter = "\"shopName\":\"";
            if (html.Contains(ShopNameSpliter))
            {
                Shopname = html_str.Mid(ShopNameSpliter, "\"");
            }
            #endregion

            //<meta property="og:description" content="The power supply that ensures that your battery is always active when CAPACITY: Within 30000 mAh. ">
            string sketchSpliter = "<meta property=\"og:description\" content=\"";
            if (html.Contains(sketchSpliter))
            {
                Sketch = html_str.Mid(sketchSpliter, "\"");
            }

            #region 属性
            // Collects spec pairs from two sources, the feature list and the head/value cells; for
            // a repeated key the first value found wins and later ones are dropped.
            Dictionary<string, string> descriptionKv = new Dictionary<string, string>();
            //in specification
            //<div class="product-description">
            var descriptionStart = "class=\"product-description\"";
            var descriptionEnd = "<style type=\"text/css\">";
            // Both sources are read only when the description start and the style marker are both
            // present; otherwise Description_Kv ends up as an empty dictionary.
            if (html_str.ContainsAll(new[] { descriptionStart, descriptionEnd }))
            {
                var descriptionBlock = html_str.Mid(descriptionStart, descriptionEnd);

                descriptionBlock = Sy.Text.Encode.RemoveEscape_HTML(descriptionBlock);

                var featuresStart = "<div class=\"list -features\">";
                var listStart = "<ul>";
                if (descriptionBlock.ContainsAll(new[] { featuresStart, listStart }))
                {
                    string body = descriptionBlock.Mid(listStart, "</ul>");
                    var itemStart = "<li>";
                    if (body.Contains(itemStart))
                    {
                        var arr = body.Split(new[] { itemStart }, StringSplitOptions.None);
                        // Index 0 is the text before the first <li>, so the loop starts at 1.
                        for (int i = 1; i < arr.Length; i++)
                        {
                            var entry = arr[i];
                            Sy.String entryText = Sy.Text.Html.RemoveTag(entry, Sy.Text.Html.RemoveType.PairAll);
                            // Entries mentioning "img" are skipped. If tags remain after
                            // RemoveTag, only the text between the first '>' and the next '<' is
                            // kept.
                            if (!entryText.Contains("img") && entryText.ContainsAll(new[] { ">", "<" }))
                            {
                                entryText = entryText.Mid(">", "<");
                            }
                            if (!entryText.Contains("img") && entryText.Contains(":"))
                            {
                                // Only the first two colon-separated pieces are used: "Capacity:
                                // 30000 mAh: max" gives the key "Capacity" and the value " 30000
                                // mAh", with its leading space kept and ": max" dropped.
                                string left = entryText.Split(new[] { ':' })[0];
                                string right = entryText.Split(new[] { ':' })[1];
                                if (!string.IsNullOrEmpty(left) && !string.IsNullOrEmpty(right))
                                {
                                    if (!descriptionKv.Keys.Contains(left))
                                    {
                                        descriptionKv.Add(left, right);
                                    }
                                }
                            }
                        }
                    }
                }

                //in description
                //<div class="osh-col -head">MAIn FEATURE</div>
                var headCellStart = "<div class=\"osh-col -head\">";
                // These cells are searched in the whole page, not only inside descriptionBlock,
                // although this search runs only when the description block was found.
                if (html.Contains(headCellStart))
                {
                    var arr = html.Split(new[] { headCellStart }, StringSplitOptions.None);
                    for (int i = 1; i < arr.Length; i++)
                    {
                        var row = arr[i];
                        // The key is the text up to the first closing div after the head cell
                        // marker.
                        var headContent = row.Split(new[] { "</div>" }, StringSplitOptions.None)[0];
                        //<div class="osh-col ">Power bank – 30 000 mAh</div>
                        var valueCellStart = "<div class=\"osh-col \">";
                        var divEnd = "</div>";
                        if (arr[i].Contains(valueCellStart))
                        {
                            Sy.String rowText = arr[i];
                            string valueContent = rowText.Mid(valueCellStart, divEnd);
                            if (!descriptionKv.Keys.Contains(headContent))
                            {
                                descriptionKv.Add(headContent, valueContent);
                            }
                        }
                    }
                }
            }
            Description_Kv = descriptionKv;

            // Taken from the description block up to the features list; see GetDescriptionText.
            Description_Text = GetDescriptionText(html);
            //<div class="list -sizes" data-selected-sku="1019212">
            //<li class="itm active " data-unit-price="">40mm</li>
            var Att_spliter = "data-unit-price=\"\"";
            Attributes = new List<Inf_Collecting.Attribute>();
            if (html.Contains(Att_spliter))
            {
                var Att_name_spliter = "<div class=\"list -sizes\" data-selected-sku=";
                if (html_str.Contains(Att_name_spliter))
                {
                    // The attribute name is the sizes div up to its first closing div; when it
                    // contains a title div, everything after that title tag is used.
                    string Att_name = html_str.Mid(Att_name_spliter, "</div>");
                    var Att_name_spliter2 = "<div class=\"title\">";
                    if (Att_name.Contains(Att_name_spliter2))
                    {
                        Att_name = Att_name.Split(new[] { Att_name_spliter2 }, StringSplitOptions.None)[1];
                    }
                    var Att_List = new List<string>();

                    // Splits the whole page on the empty-price marker. For a piece such as
                    // ">40mm</li>…", the text between the first '>' and the next '<' gives "40mm".
                    var Att_Arr = html.Split(new[] { Att_spliter }, StringSplitOptions.None);
                    for (int i = 1; i < Att_Arr.Length; i++)
                    {
                        var Att_spliter2 = ">";
                        var Att_spliter3 = "<";
                        Sy.String sizeEntry = Att_Arr[i];
                        Att_List.Add(sizeEntry.Mid(Att_spliter2, Att_spliter3));
                    }
                    // At most one attribute is built, with index 0, since the list was just
                    // emptied.
                    Attributes.Add(new Inf_Collecting.Attribute(Attributes.Count, Att_name, Att_List.ToArray()));
                }
            }
            #endregion

            #region Images

            // Image links are taken from the media block up to the zoom div. Each href value runs
            // up to the next double quote and loses any query string, so "…/1.jpg?3747" becomes
            // "…/1.jpg".
            var container = new List<string>();
            //<div class="media">
            // <div class="product-images-main">
            //  <div class="product-zoom" data-href="https://www.jumia.com.ng/zoomify/22807261251/">
            //      <a href="https://www.jumia.com.ng/mp-wea-25d-2i1-header-phone-wireless-bluetooth-holder-headset/" class="-hg">
            //          <div class="sk-img">
            //              <img data-src="https://ng.jumia.is/unsafe/fit-in/300x300/filters:fill(white)/product/24/412122/1.jpg?3747" src="https://ng.jumia.is/unsafe/fit-in/300x300/filters:fill(white)/product/24/412122/1.jpg?3747" alt="Ultrashot Advanced Hemp Product, Hemp Extract/Cbd-Oil" width="150" height="100%">
            //          </div>
            //      </a>
            //  </div>
            //</div>
            //<div class="media -more has-imgs">
            var media = "<div class=\"media\">";
            var media_end = "<div class=\"product-zoom\"";
            if (html_str.ContainsAll(new[] { media, media_end }))
            {
                var html_media = html_str.Mid(media, media_end);
                //以<a href="为分隔符将形成的字符串集合写入集合
                var imgspliter = "<a href=\"";
                if (html_media.Contains(imgspliter))
                {
                    var arr = html_media.Split(new[] { imgspliter }, StringSplitOptions.None);
                    for (int i = 1; i < arr.Length; i++)
                    {
                        string imageUrl = arr[i].Split('\"')[0];
                        if (imageUrl.Contains("?"))
                        {
                            imageUrl = imageUrl.Split('?')[0];
                        }
                        container.Add(imageUrl);
                    }
                }
            }
            PageImages = container;
            #endregion

            // Products is the cross product of all attribute values. With Size [S, M] and Color
            // [Red, Blue], the first pass gives S and M, the second clones each per color, giving
            // S/Red, M/Red, S/Blue, M/Blue. An attribute with no values leaves the list empty.
            if (Attributes == null || Attributes.Count <= 0)
            {
                Products = null;
            }
            else
            {
                var result = new List<VariantAttr>();
                var tempResult = new List<VariantAttr>();
                bool First = true;
                foreach (var attribute in Attributes)
                {
                    foreach (var value in attribute.Values)
                    {
                        if (First)
                        {
                            // Price is read here, so the unit and price sections above must run
                            // before this loop.
                            tempResult.Add(new VariantAttr(PID, new List<string>() { value }, Attributes, PageImages, Price));
                        }
                        else
                        {
                            foreach (var variant in result)
                            {
                                var cur = variant.Clone();
                                cur.AddAttrValue(attribute, value);
                                tempResult.Add(cur);
                            }
                        }
                    }
                    // result holds the variants built so far and tempResult the next pass;
                    // swapping them after each attribute lets the next attribute extend every
                    // existing variant.
                    result.Clear();
                    result.AddRange(tempResult);
                    tempResult.Clear();
                    First = false;
                }
                Products = result;
                // IDs are computed only after all attributes have been combined.
                Products.ForEach(Product => Product.CalcID(Attributes));
            }
            Keyword = Imp_Common.Instance.GetKeywordsFromHtmlPage(html);

            // Writes the backing field to skip the setter's Edt call; the single Edt() at the end
            // covers it.
            _CollectTime = Sy.DataTimeFormat.Default();


            //Category处理
            //dataLayer.productInfo jsTrackingStore.data
            //                          "category":"Home & Office > Office & Home Fragrances > Body Creams, Lotions & Washes"
            if (html.Contains("jsTrackingStore.data"))
            {
                //category
                var cspliter = "jsTrackingStore.data";
                if (html_str.Contains(cspliter))
                {
                    var trackingData = html_str.Mid(cspliter, ";");
                    var c_spliter = "\"category\":\"";
                    if (trackingData.Contains(c_spliter))
                    {
                        // The category path runs from the "category" field in the tracking data up
                        // to the next quote, with '/' turned into '>'. "A > B > Body Creams" sets
                        // CategoryDetail to that text and Category to " Body Creams", keeping the
                        // leading space.
                        CategoryDetail = trackingData.Mid(c_spliter, "\"").Replace("/", ">");
                        if (CategoryDetail.Contains('>')) Category = CategoryDetail.Split('>').Last();
                        else Category = CategoryDetail;
                    }
                }
            }
            // Called once after every field is set, so a page is recorded in a single update.
            Edt();
        }
        public void DealDom(string Page, Action<string> UILog = null)
        {
        }
        /// <summary>
        /// DomPage goes to DealDom, whose body is empty, so all fields come from parsing Page.
        /// </summary>
        public void Deal(string Page, string DomPage,Action<string> UILog = null)
        {
            DealDom(DomPage);
            Deal(Page);
        }
        /// <summary>
        /// Returns the description text between the description div and the features list, cut
        /// before the first "&lt;img", with tags removed and HTML entities decoded. If either
        /// marker is missing it returns an empty string.
        /// </summary>
        private string GetDescriptionText(string html)
        {
            var descriptionStart = "<div class=\"product-description\">";
            var featuresStart= "<div class=\"list -features\">";
            Sy.String result= "";
            Sy.String html_str= html;

            if (html_str.ContainsAll(new[] { descriptionStart, featuresStart }))
            {
                result = html_str.Mid(descriptionStart,featuresStart);
                if (result.Contains("<img"))
                {
                    result = result.Split("<img", StringSplitOptions.None)[0];
                }
                result = Sy.Text.Html.RemoveTag(result, Sy.Text.Html.RemoveType.PairAll);
                result = Sy.Text.Encode.RemoveEscape_HTML(result);
            }
            return result;
        }
    }

    /// <summary>
    /// 从详情页提取
    /// </summary>
    public class DetailSlover : SingletonObject<DetailSlover>, INF_DetailSlover
    {
        /// <summary>
        /// The Detail constructor calls Add before parsing, and the Deal call that follows ends
        /// with Edt. UILog is not passed on.
        /// </summary>
        public INF_Detail_Function GetDetailFromHtml(Model_Task Task, string URL, string Html, string DomHtml, Action<string> UILog = null)
        {
            var detail=new Detail(Task, URL);
            detail.Deal(Html, DomHtml, null);
            return detail;
        }
    }

    /// <summary>
    /// 从列表页提取
    /// </summary>
    public class ListPageSlover : SingletonObject<ListPageSlover>, INF_ListPageSlover
    {
        /// <summary>
        /// Parses already fetched HTML and logs only when at least one product was created.
        /// </summary>
        public void DealListPage(Model_Task Task, string Html, string DomHtml, Action<string> UILog)
        {
            int cnt = GetProductsFromListPage(Task, Html, DomHtml, UILog);
            if (cnt > 0)
                UILog(string.Format("{0}共采集了{1}个产品", Task.Name, cnt));
        }
        public bool DealListPage(Model_Task task, Action<string> UILog, Action<string> Process, object lst = null)
        {
            for (int i = task.PageStart; i <= task.PageEnd; i++)
            {
                string _pageNumberParaName = "&page=";
                if (task.IsUrl.Contains(_pageNumberParaName))
                {
                    var arr = task.IsUrl.Split(new[] { _pageNumberParaName }, StringSplitOptions.None);
                    task.IsUrl = string.Format("{0}&page={1}", arr[0], i);
                }
                else
                {
                    // The URL has no page parameter yet, so one is appended (after a "?" when it has
                    // no query). After this iteration the next one goes through the branch above.
                    task.IsUrl = string.Format("{0}{1}&page={2}", task.IsUrl, task.IsUrl.Contains("?") ? "" : "?", i);
                }

                var url = task.IsUrl;

                Sy.Threading.MultiThread.SetSafePoint();
                string html = Global_Fun.GetHtml(url);
                // An empty response stops the whole run and returns false; Detail records from
                // earlier pages have already been created.
                if (string.IsNullOrEmpty(html))
                {
                    Sy.Debug.PrintXHRtoFile("Jumia:GetListProductError", html, url);
                    return false;
                }
                int cnt = GetProductsFromListPage(task, html, "", UILog);
                if (cnt > 0)
                    UILog(string.Format("[{0}]第{1}页共采集了{2}个产品", task.Name, i, cnt));
                // Progress is an integer percentage: with pages 1 to 4, page 2 gives 2*100/4 = 50.
                Process(((i - task.PageStart + 1) * 100 / (task.PageEnd - task.PageStart + 1)).ToString());
            }
            return true;
        }
        /// <summary>
        /// Returns the number of products created from one list page. The page is split on a
        /// product-block marker in two spacing variants, and the piece before the first block goes
        /// through the same checks as the others.
        /// </summary>
        public int GetProductsFromListPage(Model_Task task, string Html, string DomHtml, Action<string> UILog)
        {
            if (string.IsNullOrEmpty(Html))
            {
                Sy.Debug.PrintXHRtoFile("Jumia:GetListProductError", Html, "");
                return 0;
            }
            var Items = new List<Inf_Jumia.INF_DetailSimple>();

            List<string> _itemSplit;
            var productSpliter1 = "<div  class=\"sku -gallery";
            var productSpliter2 = "<div class=\"sku -gallery";

            if (Html.Contains(productSpliter1))
            {
                _itemSplit = Html.Split(new string[] { productSpliter1 }, StringSplitOptions.None).ToList();
            }
            else if(Html.Contains(productSpliter2))
            {
                _itemSplit = Html.Split(new string[] { productSpliter2 }, StringSplitOptions.None).ToList();
            }
            else
            {
                Sy.Debug.PrintXHRtoFile("Jumia:GetListProductError", Html, "");
                return 0;
            }

            // The currency text is read once from the first NGN span on the page and put in front
            // of every product's price.
            var unitSpliter1 = "<span data-currency-iso=\"NGN\" >";
            var unitSpliter2 = "<span data-currency-iso=\"NGN\">";

            var unitStr = "";

            Sy.String htmlText = Html;
            if (Html.Contains(unitSpliter1))
            {
                unitStr = htmlText.Mid(unitSpliter1, "</span>");
                unitStr = Sy.Text.Encode.RemoveEscape_HTML(unitStr);
            }
            else if (Html.Contains(unitSpliter2))
            {
                unitStr = htmlText.Mid(unitSpliter2, "</span>");
                unitStr = Sy.Text.Encode.RemoveEscape_HTML(unitStr);
            }

            foreach (var _item in _itemSplit)
            {
                Sy.String content = _item;
                // SpliterPara returns null when a start marker is absent, so each field may be
                // null here.
                var pURL = SpliterPara(content, "class=\"link\" href=\"", "\"");
                // Titles appear with either two spaces or one before dir, so both variants are
                // tried.
                var pTitle = SpliterPara(content, "<span class=\"name\"  dir=\"ltr\">", "</span>");
                if (string.IsNullOrEmpty(pTitle))
                {
                    pTitle = SpliterPara(content, "<span class=\"name\" dir=\"ltr\">", "</span>");
                }
                var pPrice = SpliterPara(content, "<span dir=\"ltr\" data-price=\"", "\"");

                var pCategory = SpliterPara(content, "<span class=\"brand \">", "</span>");
                if(pCategory!=null)
                     pCategory = Sy.Text.Encode.RemoveEscape_HTML(pCategory);

                var pOff = SpliterPara(content, "<span class=\"sale-flag-percent\">-", "</span>");

                // A block becomes a product only when title, URL and price are all non-empty. The
                // PID computed here is only used for the log line.
                if (!string.IsNullOrEmpty(pTitle) && !string.IsNullOrEmpty(pURL) && !string.IsNullOrEmpty(pPrice))
                {
                    var urlParts= pURL.Split('-');
                    var pid = urlParts[urlParts.Length - 1].Split(new[] { ".html" }, StringSplitOptions.None)[0];
                    UILog("新增商品：PID="+pid);

                    if(pOff == null)
                    {
                        pOff = "";
                    }
                    if (pCategory== null)
                    {
                        pCategory = "";
                    }
                    // Price is the currency text joined to the number, which the Detail
                    // constructor splits back into Unit and PriceValue.
                    Items.Add(new DetailSimple(pURL, pTitle, unitStr + pPrice, pCategory, pOff));
                }
            }

            // Items is never null here. When nothing was found, both the raw HTML and the DOM HTML
            // are written to debug files under the task's URL.
            if (Items == null || Items.Count <= 0)
            {
                UILog("解析Deal_Jumia:Error#112");
                Sy.Debug.PrintHtmltoFile("Deal_Jumia_Html#113", Html, task.IsUrl);
                Sy.Debug.PrintHtmltoFile("Deal_Jumia_DomHtml#114", DomHtml, task.IsUrl);
            }
            else
            {
                foreach (var item in Items)
                {
                    // Passing a null list makes each Detail call Add itself.
                    new Detail(task, item, null);
                }
            }
            return Items.Count;

        }
        /// <summary>
        /// Returns the text between the two markers, or null when the start marker is not present.
        /// </summary>
        private string SpliterPara(Sy.String ProItem, string SpliterS, string SpliterE)
        {
            if (ProItem.Contains(SpliterS))
            {
                return ProItem.Mid(SpliterS, SpliterE);
            }

            return null;
        }
    }
}
