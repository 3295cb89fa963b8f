using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using System.Threading;
using Sy;
using Sy.Data;
using Sy.Text;
using Sy.UI.Common;
using Inf_Collecting;
using Attribute = Inf_Collecting.Attribute;



namespace Imp_Amazon
{
    /// <summary>
    /// One Amazon product, identified by its Asin; stored as soon as it is created and filled in
    /// from its product page by Deal.
    /// </summary>
    [SQLFullName]
    public class Detail : SqlObject<Detail>, INF_Detail_Property, INF_ExportProperty, INF_Detail_Function
    {
        public string Asin { get; set; }
        public string DetailUrl { get; set; }

        public Detail() { }

        /// <summary>
        /// Stores the product at once, with only task and Asin set; the product page lies on the
        /// host of the task's URL.
        /// </summary>
        public Detail(Model_Task task, string asin)
        {
            Task = task;
            Asin = asin;
            DetailUrl = string.Format("https://{0}/dp/{1}", new Uri(task.IsUrl).Host, asin);
            Add();
        }

        /// <summary>
        /// A product of a list page; the price text (e.g. "$1,299.00") gives value and unit, the
        /// company goes to Shopname.
        /// </summary>
        public Detail(Model_Task task, string asin, string price, string company, string title)
        {
            Task = task;
            Asin = asin;
            DetailUrl = string.Format("https://{0}/dp/{1}", new Uri(task.IsUrl).Host, asin);
            PriceValue = SingletonOtherObject<Cls_DefaultProperty>.Instance.get_PriceValue(price ?? "");
            Unit = SingletonOtherObject<Cls_DefaultProperty>.Instance.GetUnit(price);
            Shopname = company;
            Name = title;
            Add();
        }

        /// <summary>
        /// The Asin of a product URL: the text after "/dp/" up to "/" or "?"; null when there is
        /// none.
        /// </summary>
        static string GetAsinFromUrl(string url)
        {
            Sy.String s = url;
            if (!s.Contains("/dp/")) return null;
            string asin = s.Mid("/dp/", new string[] { "/", "?" });
            if (string.IsNullOrEmpty(asin)) asin = s.After("/dp/");
            return string.IsNullOrEmpty(asin) ? null : asin;
        }

        /// <summary>
        /// The product of a product page URL, stored under the task.
        /// </summary>
        public static Detail Import(Model_Task task, string url)
        {
            var detail = new Detail(task, GetAsinFromUrl(url));
            detail.DetailUrl = string.Format("https://{0}/dp/{1}", new Uri(url).Host, detail.Asin);
            detail.Edt(nameof(DetailUrl));
            return detail;
        }

        /// <summary>
        /// One line of an import file: an Asin, or a product URL of an Amazon site. Returns the
        /// stored product, or null (with a log line) for a line that is neither.
        /// </summary>
        public static Detail Import(Model_Task task, string line, Mod_GlobalVariables.LogSub uILog)
        {
            line = (line ?? "").Trim();
            if (!line.ToLower().StartsWith("http"))
            {
                if (line.Length == 0 || line.Contains("/"))
                {
                    uILog?.Invoke("平台校验不通过" + line);
                    return null;
                }
                return new Detail(task, line);
            }
            if (!SingletonOtherObject<Collecte>.Instance.CheckFormURL(line.ToLower()) || GetAsinFromUrl(line) == null)
            {
                uILog?.Invoke("平台校验不通过" + line);
                return null;
            }
            return Import(task, line);
        }

        #region INF_Detail_Property
        [SQLEnumKey(SQLKey.Task)]
        public Model_Task Task { get; set; }
        [NonSQL]
        [UIAdapter("价格", Width = 80)]
        public string Price
        {
            get
            {
                // "-1" marks a price that was not found on the page.
                if (PriceValue == "-1" || string.IsNullOrEmpty(PriceValue)) return "-1";
                return Unit.ToString() + " " + PriceValue;
            }
        }
        [NonSQL]
        public string Unit_Str => Unit.ToString();
        [NonSQL]
        public string Unit_Symbol => Unit.GetDescription();
        public UnitEnum Unit { get; set; }
        public string PriceValue { get; set; }
        [NonSQL]
        [UIAdapter("Asin", Width = 100)]
        public string PID => Asin;
        public string Url => DetailUrl;
        public List<string> Keyword { get; set; }
        public List<string> PageImages { get; set; }
        [UIAdapter("标题", Width = 230)]
        public string Name { get; set; }
        public string Shopname { get; set; }
        [NonSQL]
        [UIAdapter("属性", Width = 200)]
        public string AttributesJson => JsonObject.ToJson(Attributes);
        public List<Attribute> Attributes { get; set; }
        public bool HasAttributeID => false;
        public List<VariantAttr> Products { get; set; }
        /// <summary>
        /// The bullet points of the page, one a line.
        /// </summary>
        public string Sketch { get; set; }
        [NonSQL]
        public string Sketch_Html => SingletonOtherObject<Cls_DefaultProperty>.Instance.get_Sketch_Html(this);
        public Dictionary<string, string> Description_Kv { get; set; }
        [NonSQL]
        public string Description => SingletonOtherObject<Cls_DefaultProperty>.Instance.get_Description_Html(this, true);
        [NonSQL]
        public string DescriptionNoBrand => SingletonOtherObject<Cls_DefaultProperty>.Instance.get_Description_Html(this, false);
        [NonSQL]
        [UIAdapter("简介", Width = 265)]
        public string Description_Kv_Json => Encode.RemoveEscape_Java(SingletonOtherObject<Cls_DefaultProperty>.Instance.get_Description_Json(this));
        public string Description_Text { get; set; }
        public string Category { get; set; }
        public string CategoryDetail { get; set; }
        [NonSQL]
        public string ExportColor { get; set; }
        [NonSQL]
        public string ExportSize { get; set; }
        [NonSQL]
        public string[] Colors => AttributeHelper.Instance.GetColorInAtts(Attributes);
        [NonSQL]
        public string[] Sizes => AttributeHelper.Instance.GetSizeInAtts(Attributes);
        public string CnPlatform => Task.AdtPlatform().GetDescription();
        public string EnPlatform => Task.AdtPlatform().ToString();
        public string TaskName => Task.Name;
        [NonSQL]
        public UploadResult UploadResult { get; set; }

        string _CollectTime;
        public string CollectTime
        {
            get { return _CollectTime; }
            set
            {
                _CollectTime = value;
                // Written back only once stored, so loading a row does not write it again.
                if (Inited) Edt(nameof(CollectTime));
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
        [NonSQL]
        public List<ImageInfo> AllImagesWithInfo => SingletonOtherObject<Cls_DefaultProperty>.Instance.get_AllImagesWithInfo(this);

        public INF_Detail_Property Clone()
        {
            // Shallow copy: the lists are shared with the source.
            return (INF_Detail_Property)MemberwiseClone();
        }
        public INF_Detail_Property[] CloneByColor()
        {
            return AttributeHelper.Instance.CloneByOneAtt(this, Colors, (o, v) => o.ExportColor = v);
        }
        public INF_Detail_Property[] CloneBySize()
        {
            return AttributeHelper.Instance.CloneByOneAtt(this, Sizes, (o, v) => o.ExportSize = v);
        }
        public string GetImageName(string url) => SingletonOtherObject<Cls_DefaultProperty>.Instance.GetImageName(this, url);
        public string GetImageSavePath(ImageInfo url, bool p, bool t, bool i, bool m) => SingletonOtherObject<Cls_DefaultProperty>.Instance.GetImageSavePath(this, url, p, t, i, m);
        #endregion

        #region INF_Detail_Function
        /// <summary>
        /// Fetches and reads the product page when the task collects pages; otherwise only the
        /// collect time is stamped.
        /// </summary>
        public void Deal(Action<string> UILog = null)
        {
            if (Task.DoPage)
            {
                string html = Sy.Net.Mod_Fun.GetHtml(DetailUrl, UILog);
                Deal(html, UILog);
                // Spaces out the product page requests.
                Thread.Sleep(500);
            }
            else
            {
                CollectTime = DataTimeFormat.Default();
            }
        }

        /// <summary>
        /// Reads the product page (the rendered page, as DetailSlover gives it, or the page as
        /// fetched) into this product and saves it. An empty page is dumped and leaves the product
        /// as it was.
        /// </summary>
        public void Deal(string Page, Action<string> UILog = null)
        {
            if (string.IsNullOrEmpty(Page))
            {
                Debug.PrintHtmltoFile("Amazon:GetDetail_HtmlIsNullError", Page, DetailUrl);
                return;
            }
            Sy.String html = Page;

            //标题
            string TitleStart = "id=\"productTitle\"";
            if (html.Contains(TitleStart))
                Name = Encode.RemoveEscape_HTML(((string)html.Mid(TitleStart, "</span>")).Split(new[] { '>' }, 2).Last().Trim());

            //价格: the buy box price, else the first price of the page
            string PriceText = "";
            foreach (var PriceStart in new[] { "id=\"priceblock_ourprice\"", "id=\"priceblock_dealprice\"", "class=\"a-offscreen\"" })
            {
                if (html.Contains(PriceStart))
                {
                    PriceText = html.After(PriceStart).Mid(">", "<").Trim();
                    if (PriceText.Length > 0) break;
                }
            }
            if (PriceText.Length > 0)
            {
                PriceValue = SingletonOtherObject<Cls_DefaultProperty>.Instance.get_PriceValue(PriceText);
                Unit = SingletonOtherObject<Cls_DefaultProperty>.Instance.GetUnit(PriceText);
            }
            else if (string.IsNullOrEmpty(PriceValue))
            {
                PriceValue = "-1";
            }

            //店铺
            foreach (var ShopStart in new[] { "id=\"sellerProfileTriggerId\"", "id=\"bylineInfo\"" })
            {
                if (html.Contains(ShopStart))
                {
                    Shopname = Encode.RemoveEscape_HTML(html.After(ShopStart).Mid(">", "<").Trim());
                    break;
                }
            }

            //卖点: the bullet points, one a line
            string BulletStart = "id=\"feature-bullets\"";
            if (html.Contains(BulletStart))
            {
                Sy.String Bullets = html.After(BulletStart).Mid("<ul", "</ul>");
                var lines = Bullets.Split("<li").Skip(1)
                    .Select(li => Encode.RemoveEscape_HTML(Html.RemoveTag("<li" + li).Trim()))
                    .Where(li => li.Length > 0);
                Sketch = string.Join("\r\n", lines);
            }

            //描述: the product details table (th = name, td = value)
            var Description_Kv_Dic = new Dictionary<string, string>();
            foreach (Sy.String row in html.Split("<tr").Skip(1))
            {
                if (row.ContainsAll("prodDetSectionEntry", "prodDetAttrValue"))
                {
                    string key = Encode.RemoveEscape_HTML(row.After("prodDetSectionEntry").Mid(">", "</th>").Trim());
                    string value = Encode.RemoveEscape_HTML(Html.RemoveTag(row.After("prodDetAttrValue").Mid(">", "</td>")).Trim());
                    if (key.Length > 0 && !Description_Kv_Dic.ContainsKey(key))
                        Description_Kv_Dic.Add(key, Regex.Replace(value, @"\s+", " "));
                }
            }
            Description_Kv = Description_Kv_Dic;

            string DescriptionStart = "id=\"productDescription\"";
            if (html.Contains(DescriptionStart))
                Description_Text = Encode.RemoveEscape_HTML(Html.RemoveTag(html.After(DescriptionStart).Mid(">", "</div>")).Trim());

            //图片: the large image of each picture of the gallery script
            string ImageStart = "'colorImages':";
            if (html.Contains(ImageStart))
            {
                Sy.String Gallery = html.After(ImageStart).Mid("'initial':", "]}");
                var Images = new List<string>();
                foreach (Sy.String item in Gallery.Split("},{"))
                {
                    string img = item.Contains("\"hiRes\":\"") ? item.Mid("\"hiRes\":\"", "\"") : item.Mid("\"large\":\"", "\"");
                    if (img.Length > 0 && !Images.Contains(img)) Images.Add(img);
                }
                PageImages = Images;
            }

            //属性: the variation values of the page's twister data, e.g. "size_name":["S","M"]
            Attributes = new List<Attribute>();
            string VariationStart = "\"variationValues\" :";
            if (!html.Contains(VariationStart)) VariationStart = "\"variationValues\":";
            if (html.Contains(VariationStart))
            {
                var Variations = JsonObject.DeserializeSafety<Dictionary<string, List<string>>>(html.After(VariationStart).Mid("{", "}").ToString().Insert(0, "{") + "}");
                if (Variations != null)
                    foreach (var kv in Variations)
                        Attributes.Add(new Attribute(Attributes.Count, kv.Key.Replace("_name", ""), kv.Value.ToArray()));
            }

            // Every combination of the attribute values is one variant.
            if (Attributes.Count == 0)
            {
                Products = null;
            }
            else
            {
                var Last = new List<VariantAttr>();
                bool First = true;
                foreach (var item in Attributes)
                {
                    var Now = new List<VariantAttr>();
                    foreach (var value in item.Values)
                    {
                        if (First)
                            Now.Add(new VariantAttr(PID, new List<string> { value }, Attributes, PageImages, PriceValue));
                        else
                            foreach (var variant in Last)
                            {
                                var copy = variant.Clone();
                                copy.AddAttrValue(item, value);
                                Now.Add(copy);
                            }
                    }
                    Last = Now;
                    First = false;
                }
                Products = Last;
                Products.ForEach(Product => Product.CalcID(Attributes));
            }

            Keyword = VELVERO.Imp_Common.Instance.GetKeywordsFromHtmlPage(Page);

            //目录: the breadcrumb links, joined with ">"
            string CategoryStart = "id=\"wayfinding-breadcrumbs_feature_div\"";
            if (html.Contains(CategoryStart))
            {
                Sy.String Crumbs = html.After(CategoryStart).Mid("<ul", "</ul>");
                var names = Crumbs.Split("<a").Skip(1)
                    .Select(a => Encode.RemoveEscape_HTML(a.Mid(">", "</a>").Trim()))
                    .Where(a => a.Length > 0).ToList();
                if (names.Count > 0)
                {
                    CategoryDetail = string.Join(">", names);
                    Category = names.Last();
                }
            }

            // The field is set directly: the single Edt below writes every field at once.
            _CollectTime = DataTimeFormat.Default();
            Edt();
        }

        /// <summary>
        /// The rendered page is read the same way as the fetched one.
        /// </summary>
        public void DealDom(string Page, Action<string> UILog = null)
        {
            Deal(Page, UILog);
        }

        /// <summary>
        /// The rendered page is read first; the fetched page only when that left no collect time.
        /// </summary>
        public void Deal(string Page, string DomPage, Action<string> UILog = null)
        {
            DealDom(DomPage, UILog);
            if (string.IsNullOrEmpty(_CollectTime)) Deal(Page, UILog);
        }
        #endregion
    }
}
