/*
 * Holds one product from a Globalsources-style site and fills it in from the product's detail
 * page. The constructors take a task and a URL, plus the price and title from a listing entry when
 * there is one. They then either call Add() or append the object to the caller's list. Deal()
 * fetches the page when the task's DoPage is set and passes it to Deal(string). That method reads
 * the ld+json script for name, images, price and category, and scans the description sections into
 * key/value pairs through GetKV and GetDesItem. From those pairs it derives color and size
 * Attributes and every combination of them as VariantAttr products, then stamps the collect time
 * and calls Edt(). Most export-facing properties pass their formatting to the Cls_DefaultProperty
 * singleton.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Inf_Collecting;
using Inf_Globalsources;
using Sy;
using Sy.Data;
using Sy.Text;
using Sy.UI.Common;
using VELVERO;
using Attribute = Inf_Collecting.Attribute;

namespace Imp_Globalsources
{
    [SQLFullName]
    public class Detail : SqlObject<Detail>, INF_Detail_Property, INF_ExportProperty, INF_Detail_Function
    {
        public string DetailUrl { get; set; }
        public Detail() { }
        /// <summary>
        /// Calls Add() straight away, with only Task and DetailUrl set; every other field stays at
        /// its default until Deal fills it.
        /// </summary>
        public Detail(Model_Task task, string url)
        {
            Task = task;
            DetailUrl = url;
            Add();
        }
        /// <summary>
        /// The Cls_DefaultProperty singleton splits the listing's price text into the value and the
        /// currency unit. With a null lst the object calls Add() itself; otherwise it only joins
        /// the caller's list and Add() is not called here.
        /// </summary>
        public Detail(Model_Task task, string url, string price, string title, List<Detail> lst)
        {
            Task = task;
            DetailUrl = url;
            PriceValue = SingletonOtherObject<Cls_DefaultProperty>.Instance.get_PriceValue(price);
            Unit = SingletonOtherObject<Cls_DefaultProperty>.Instance.GetUnit(price);
            Name = title;
            if (lst == null)
                Add();
            else
                lst.Add(this);
        }
        /// <summary>
        /// Passes the listing fields of an INF_Product, such as a DetailSimple, on to the
        /// constructor above.
        /// </summary>
        public Detail(Model_Task task, INF_Product p, List<Detail> lst) : this(task, p.URL, p.Price, p.Title, lst) { }
        #region 基本属性
        [NonSQL]
        [UIAdapter("价格", Width = 80)]
        public string Price
        {
            // "-1" is the sentinel for an unknown price, and Deal sets it when the page has no
            // offers. Otherwise the result is the enum member name, a space and the value, so a
            // unit named X with PriceValue "12.5" gives "X 12.5".
            get
            {
                if (Unit == UnitEnum.Unknow || PriceValue == "-1")
                {
                    return "-1";
                }
                return Unit.ToString() + " " + PriceValue;
            }
        }
        [NonSQL]
        public string Unit_Str { get { return Unit.ToString(); } }
        /// <summary>
        /// Uses the enum's description text, whereas Unit_Str uses the member name.
        /// </summary>
        [NonSQL]
        public string Unit_Symbol => Unit.GetDescription();
        public UnitEnum Unit { get; set; }
        public string PriceValue { get; set; }
        [UIAdapter("产品ID", Width = 90)]
        public string PID
        {
            get
            {
                // The ID is cut from the lowercased URL between "sm/" and ".htm", so it comes back
                // lowercase; the presence test runs on the same lowercased URL.
                Sy.String url = DetailUrl.ToLower();
                string startstr = "sm/";
                string endstr = ".htm";
                // Both markers must be present. For ".../gsol/I/Foo/p/sm/123.htm" the ID is "123".
                if (url.Contains(startstr) && url.Contains(endstr))
                    return url.Mid(startstr, endstr);
                return "NotFound";
            }
        }
        public string Url
        {
            get
            {
                // Without an ID the stored URL is returned unchanged. A URL that has an ID but no
                // "/I/…/p/" segment yields "NotFound" instead.
                if (PID == "NotFound")
                {
                    return DetailUrl;
                }
                // "www" stays as the subdomain when the URL has no "//" followed by a ".".
                string key = "www";
                Sy.String url = DetailUrl;
                string startKey = "//";
                string endKey = ".";
                if (url.ContainsAll(startKey, endKey))
                    key = url.Mid(startKey, endKey);
                string startstr = "/I/";
                string endstr = "/p/";
                if (url.ContainsAll(startstr, endstr))
                {
                    string value = url.Mid(startstr, endstr);
                    return "https://" + key + ".globalsources.com/gsol/I/" + value + "/p/sm/" + PID + ".html?";
                }
                return "NotFound";
            }
        }
        public List<string> PageImages { get; set; }
        [UIAdapter("标题", Width = 230)]
        public string Name { get; set; }
        public string Shopname { get; set; }
        [NonSQL]
        [UIAdapter("属性", Width = 270)]
        public string AttributesJson => Sy.Data.JsonObject.ToJson(Attributes);
        public List<Attribute> Attributes { get; set; }
        /// <summary>
        /// This source never supplies attribute IDs.
        /// </summary>
        public bool HasAttributeID => false;
        public List<VariantAttr> Products { get; set; }
        public string Sketch { get; set; }
        [NonSQL]
        public string Sketch_Html => SingletonOtherObject<Cls_DefaultProperty>.Instance.get_Sketch_Html(this);
        public Dictionary<string, string> Description_Kv { get; set; }
        [NonSQL]
        public string Description => SingletonOtherObject<Cls_DefaultProperty>.Instance.get_Description_Html(this, true);
        public string DescriptionNoBrand => SingletonOtherObject<Cls_DefaultProperty>.Instance.get_Description_Html(this, false);
        [NonSQL]
        [UIAdapter("简介", Width = 270)]
        public string Description_Kv_Json => Sy.Text.Encode.RemoveEscape_Java(SingletonOtherObject<Cls_DefaultProperty>.Instance.get_Description_Json(this));

        public string Category { get; set; }
        public string CategoryDetail { get; set; }
        [NonSQL]
        public string ExportColor { get; set; }
        [NonSQL]
        public string ExportSize { get; set; }
        [NonSQL]
        public string[] Colors { get { return AttributeHelper.Instance.GetColorInAtts(Attributes); } }
        [NonSQL]
        public string[] Sizes { get { return AttributeHelper.Instance.GetSizeInAtts(Attributes); } }
        /// <summary>
        /// These three read through Task, so they need Task set; the parameterless constructor
        /// leaves it null.
        /// </summary>
        public string CnPlatform { get { return Task.AdtPlatform().GetDescription(); } }
        public string EnPlatform { get { return Task.AdtPlatform().ToString(); } }
        public string TaskName { get { return Task.Name; } }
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
        public List<string> Keyword { get; set; }
        [NonSQL]
        public UploadResult UploadResult { get; set; }
        [SQLEnumKey(SQLKey.Task)]
        public Model_Task Task { get; set; }
        /// <summary>
        /// 包含图片来源
        /// </summary>
        [NonSQL]
        public List<ImageInfo> AllImagesWithInfo => SingletonOtherObject<Cls_DefaultProperty>.Instance.get_AllImagesWithInfo(this);
        /// <summary>
        /// The setter reports the change through Edt only once Inited is true. Deal(string) writes
        /// this field directly and then calls Edt() once for the whole record.
        /// </summary>
        string _CollectTime;
        public string CollectTime
        {
            get { return _CollectTime; }
            set
            {
                _CollectTime = value;
                if (Inited)
                {
                    Edt(nameof(CollectTime));
                }
            }
        }
        public string Description_Text { get; set; }

        #endregion
        #region 函数
        /// <summary>
        /// MemberwiseClone is shallow, so the clone shares Attributes, PageImages, Products and the
        /// other lists with this object.
        /// </summary>
        public INF_Detail_Property Clone()
        {
            return (INF_Detail_Property)MemberwiseClone();
        }
        /// <summary>
        /// Hands the helper the color values and a lambda that writes one value into ExportColor on
        /// the object it receives; CloneBySize does the same for sizes and ExportSize.
        /// </summary>
        public INF_Detail_Property[] CloneByColor()
        {
            return AttributeHelper.Instance.CloneByOneAtt(this, Colors, (o, v) => o.ExportColor = v);
        }
        public INF_Detail_Property[] CloneBySize()
        {
            return AttributeHelper.Instance.CloneByOneAtt(this, Sizes, (o, v) => o.ExportSize = v);
        }
        /// <summary>
        /// With DoPage set, it downloads DetailUrl, parses it, then waits 500 ms before returning.
        /// Otherwise only CollectTime is stamped, through the setter, and the listing data is kept
        /// as it is.
        /// </summary>
        public void Deal(Action<string> UILog = null)
        {
            if (Task.DoPage)
            {
                string html = Global_Fun.GetHtml(DetailUrl);
                Deal(html);
                System.Threading.Thread.Sleep(500);
            }
            else
            {
                CollectTime = DataTimeFormat.Default();
            }
        }
        /// <param name="url">创建图片文件名的来源</param>
        public string GetImageName(string url)
        {
            return SingletonOtherObject<Cls_DefaultProperty>.Instance.GetImageName(this, url);
        }
        /// <summary>
        /// 获取图片保存路径
        /// </summary>
        public string GetImageSavePath(ImageInfo url, bool p, bool t, bool i, bool m)
        {
            return SingletonOtherObject<Cls_DefaultProperty>.Instance.GetImageSavePath(this, url, p, t, i, m);
        }
        /// <summary>
        /// A null or empty page is written to the debug file and nothing changes. A page without
        /// both ld+json script tags is skipped silently, leaving _CollectTime untouched; Deal(Page,
        /// DomPage) relies on that.
        /// </summary>
        public void Deal(string Page, Action<string> UILog = null)
        {
            if (string.IsNullOrEmpty(Page))
            {
                Debug.PrintHtmltoFile("Globalsources:GetDetail_HtmlIsNullError", Page);
                return;
            }
            Sy.String pageU = Page;
            string spliterScript_Start = "<script type=\"application/ld+json\">";
            string spliterScript_End = "</script>";
            if (Page.Contains(spliterScript_Start) && Page.Contains(spliterScript_End))
            {
                string JsonStr = pageU.Mid(spliterScript_Start, spliterScript_End);
                var valueStart = "\"description\": \"";
                var valueEnd = "\",";
                Sy.String jsonsU = JsonStr;
                // Before deserializing, quotes and backslashes are stripped from the description
                // value, and backslashes from the name value, so stray characters there do not
                // break parsing. For example, a description of 5\" screen becomes 5 screen. Both
                // lookups read jsonsU, the unmodified JSON, and Replace swaps every occurrence of
                // that raw text.
                if (jsonsU.ContainsAll(valueStart, valueEnd))
                {
                    string des = jsonsU.Mid(valueStart, valueEnd);
                    var cleaned = des.Replace("\"", "").Replace("\\", "");
                    JsonStr = JsonStr.Replace(des, cleaned);
                }
                valueStart = "\"name\": \"";
                valueEnd = "\",";
                if (jsonsU.ContainsAll(valueStart, valueEnd))
                {
                    string des = jsonsU.Mid(valueStart, valueEnd);
                    var cleaned = des.Replace("\\", "");
                    JsonStr = JsonStr.Replace(des, cleaned);
                }
                var ProductInfo = JsonObject.DeserializeSafety<Imp_GlobalsourcesJson>(JsonStr);
                // A failed parse is logged together with the page, and the method returns without
                // changing any field.
                if (ProductInfo == null)
                {
                    Debug.PrintHtmltoFile("FunctionName:GetDetail From Globalsources", Page);
                    return;
                }
                // Without offers the price falls back to the "-1" sentinel. Otherwise highPrice
                // wins over Price, which wins over lowPrice, so low "2" and high "5" store "5".
                if (ProductInfo.offers == null)
                {
                    Unit = UnitEnum.Unknow;
                    PriceValue = "-1";
                }
                else
                {
                    Unit = ProductInfo.offers.priceCurrency == null ? UnitEnum.Unknow : SingletonOtherObject<Cls_DefaultProperty>.Instance.GetUnit(ProductInfo.offers.priceCurrency);
                    PriceValue = ProductInfo.offers.highPrice ?? ProductInfo.offers.Price ?? ProductInfo.offers.lowPrice ?? "-1";
                }
                PageImages = ProductInfo.image;
                Name = ProductInfo.name;
                // This source never fills in the shop name.
                Shopname = "";
                Sketch = ProductInfo.description;
                Dictionary<string, string> DescriptionValue = new Dictionary<string, string>();
                // GetDesItem appends to Description_Text, so a page read again starts it afresh.
                Description_Text = "";
                // The page is split at each section div, and every piece, including the text
                // before the first section, is tried against all four layouts below. Because
                // duplicate keys are skipped, the first layout and section to supply a key decides
                // its value.
                string spliterDescriptionStr = @"<div class=""pp_section mt25"">";
                if (Page.Contains(spliterDescriptionStr))
                {
                    List<string> HtmlList = Page.Split(new string[] { spliterDescriptionStr }, StringSplitOptions.None).ToList();
                    foreach (string DetailHtml in HtmlList)
                    {
                        Sy.String DetailHtmlU = DetailHtml;
                        string SpliterDetailTypeStart1 = @"<div class=""pp_secCon"">";
                        string SpliterDetailTypeEnd = @"</div>";
                        // Layout one: pairs marked with pp_infoTag and pp_infoCon inside <p> and
                        // <li> items.
                        if (DetailHtmlU.ContainsAll(SpliterDetailTypeStart1, SpliterDetailTypeEnd))
                        {
                            string CutHtml = DetailHtmlU.Mid(SpliterDetailTypeStart1, SpliterDetailTypeEnd);
                            GetKV(CutHtml, "<p>", DescriptionValue);
                            GetKV(CutHtml, "<li>", DescriptionValue);
                        }
                        //获取描述_普通文本模式
                        string SpliterInDetailReferenceDetailStart1 = @"<div class=""txt_edit_area"">";
                        string SpliterInDetailReferenceDetailEnd1 = @"</div>";
                        if (DetailHtml.Contains(SpliterInDetailReferenceDetailStart1) && DetailHtml.Contains(SpliterInDetailReferenceDetailEnd1))
                        {
                            string CutHtml = DetailHtmlU.Mid(SpliterInDetailReferenceDetailStart1, SpliterInDetailReferenceDetailEnd1);
                            string SpliterDetailItemStart = "<br />";
                            string SpliterDetailItemStart2 = "</li>";
                            // Lines are split on "<br />" when present, otherwise on "</li>".
                            // "key: value" lines go into the dictionary, and the other lines are
                            // added to Description_Text.
                            if (CutHtml.Contains(SpliterDetailItemStart))
                            {
                                GetDesItem(CutHtml, SpliterDetailItemStart, DescriptionValue);
                            }
                            else if (CutHtml.Contains(SpliterDetailItemStart2))
                            {
                                GetDesItem(CutHtml, SpliterDetailItemStart2, DescriptionValue);
                            }
                        }
                        //获取描述_属性模式
                        string SpliterInDetailReferenceDetailStart2 = @"<div class=""tpl_table_editor tpl_cmEditor"">";
                        string SpliterInDetailReferenceDetailEnd2 = @"</div>";
                        // Table layout: the piece is decoded with RemoveEscape_HTML before
                        // cutting. In each <tr> row, the text before the first </td> is the key
                        // and the text between the first and second </td> is the value. So
                        // "<td>Color</td><td><b>Red</b></td></tr>" gives Color → Red.
                        if (DetailHtml.Contains(SpliterInDetailReferenceDetailStart2) && DetailHtml.Contains(SpliterInDetailReferenceDetailEnd2))
                        {
                            Sy.String decodedHtmlU = Encode.RemoveEscape_HTML(DetailHtml);
                            string CutHtml = decodedHtmlU.Mid(SpliterInDetailReferenceDetailStart2, SpliterInDetailReferenceDetailEnd2);
                            string SpliterDetailItemStart = "<tr>";
                            if (CutHtml.Contains(SpliterDetailItemStart))
                            {
                                var temlist = CutHtml.Split(new string[] { SpliterDetailItemStart }, StringSplitOptions.None).ToList();
                                foreach (string item in temlist)
                                {
                                    string SpliterDetailItemStart2 = "</td>";
                                    if (item.Contains(SpliterDetailItemStart2))
                                    {
                                        string key = item.Split(new string[] { SpliterDetailItemStart2 }, StringSplitOptions.None)[0].
                                            Replace("<td>", "").Replace("</tr>", "");
                                        string value = item.Split(new string[] { SpliterDetailItemStart2 }, StringSplitOptions.None)[1].
                                            Replace("<td>", "").Replace("</tr>", "").Replace("<b>", "").Replace("</b>", "");
                                        if (!string.IsNullOrEmpty(key) && !string.IsNullOrEmpty(value) && !DescriptionValue.ContainsKey(key))
                                        {
                                            DescriptionValue.Add(key, value);
                                        }
                                    }
                                }
                            }

                        }
                        //属性模式2
                        string SpliterInDetailReferenceDetailStart3 = @"<ul class=""pp_secList2"">";
                        string SpliterInDetailReferenceDetailEnd3 = @"</ul>";
                        // Second list layout: pairs in <li> items, read the same way as the first
                        // layout.
                        if (DetailHtml.Contains(SpliterInDetailReferenceDetailStart3) && DetailHtml.Contains(SpliterInDetailReferenceDetailEnd3))
                        {
                            string CutHtml = DetailHtmlU.Mid(SpliterInDetailReferenceDetailStart3, SpliterInDetailReferenceDetailEnd3);
                            GetKV(CutHtml, "<li>", DescriptionValue);
                        }
                    }
                }
                Description_Kv = DescriptionValue;
                Attributes = new List<Attribute>();
                // Only keys containing "color", "colour" or "颜色", or "size" or "尺码", become
                // attributes, named "color" and "size" with IDs 0 and 1 in that order. With no
                // pairs at all, Attributes is null. With pairs but no color or size key, it is an
                // empty list, and Products becomes null below.
                if (DescriptionValue.Count > 0)
                {
                    var attributeKeywords = new List<string[]>();
                    attributeKeywords.Add(new string[] { "color", "colour", "颜色" });
                    attributeKeywords.Add(new string[] { "size", "尺码" });
                    foreach (var item in attributeKeywords)
                    {
                        var value = GetAttri(item, DescriptionValue);
                        if (value.Count > 0)
                        {
                            Attributes.Add(new Attribute(Attributes.Count, item[0], value.ToArray()));
                        }
                    }
                }
                else
                {
                    Attributes = null;
                }
                //-------------------SKU属性
                if (Attributes == null || Attributes.Count <= 0)
                {
                    Products = null;
                }
                else
                {
                    // Builds every combination. The first attribute seeds one variant per value,
                    // and each later attribute clones every existing variant once per value. Red
                    // and Blue with S, M and L give 2 and then 6 variants, after which each
                    // variant computes its ID from Attributes.
                    List<VariantAttr> LastProductsInfo = new List<VariantAttr>();
                    List<VariantAttr> NowProductsInfo = new List<VariantAttr>();
                    var IsFirst = true;
                    foreach (var item in Attributes)
                    {
                        foreach (var one in item.Values)
                        {
                            if (IsFirst)
                            {
                                // Each seed carries PID, its single value, the full attribute
                                // list, the page images and the Price text, which may be "-1".
                                NowProductsInfo.Add(new VariantAttr(PID, new List<string>() { one }, Attributes, PageImages, Price));
                            }
                            else
                            {
                                foreach (var productInfo in LastProductsInfo)
                                {
                                    VariantAttr variant = productInfo.Clone();
                                    variant.AddAttrValue(item, one);
                                    NowProductsInfo.Add(variant);
                                }
                            }
                        }
                        LastProductsInfo.Clear();
                        LastProductsInfo.AddRange(NowProductsInfo);
                        NowProductsInfo.Clear();
                        IsFirst = false;
                    }
                    Products = LastProductsInfo;
                    Products.ForEach(Product => Product.CalcID(Attributes));
                }
                Keyword = VELVERO.Imp_Common.Instance.GetKeywordsFromHtmlPage(Page);
                CategoryDetail = ProductInfo.category ?? "";
                if (!string.IsNullOrEmpty(CategoryDetail))
                {
                    // Only the last '>' segment is kept, untrimmed, so "Home > Kitchen > Cups"
                    // gives " Cups". An empty category leaves Category as it was.
                    if (CategoryDetail.Contains('>'))
                        Category = CategoryDetail.Split('>').Last();
                    else
                        Category = CategoryDetail;
                }
                // Sets the field, not the property, so there is a single Edt() call for every
                // change made in this parse.
                _CollectTime = DataTimeFormat.Default();
                Edt();
            }
        }
        /// <summary>
        /// Pieces that contain "&lt;span" and "&gt;" are cut after the first '&gt;' in the piece. A
        /// piece with ':' splits at every colon: the first part is the key, and the rest are joined
        /// without colons, so "Material: PP: food grade" gives key "Material" and value " PP food
        /// grade". Tags, newlines and tabs are removed, and the first value seen for a key is kept.
        /// Pieces without a colon that are not blank are added to Description_Text, one per
        /// CRLF-separated line.
        /// </summary>
        private void GetDesItem(string DetailHtml, string SpliterDetailItemStart, Dictionary<string, string> DescriptionValue)
        {
            string SpliterDetailItemStart2 = ":";
            var temlist = DetailHtml.Split(new string[] { SpliterDetailItemStart }, StringSplitOptions.None).ToList();
            foreach (string item in temlist)
            {
                var value = item;
                if (item.Contains("<span") && item.Contains(">"))
                {
                    value = item.Substring(item.IndexOf('>') + 1);
                }
                value = value.Replace("</span>", "");
                if (value.Contains(SpliterDetailItemStart2))
                {
                    var parts = value.Split(SpliterDetailItemStart2.ToCharArray()).ToList();
                    var itemKey = Html.RemoveTag(parts[0], Html.RemoveType.Both);
                    string itemValue = "";
                    for (int i = 1; i < parts.Count; i++)
                    {
                        itemValue += parts[i];
                    }
                    itemValue = Html.RemoveTag(itemValue, Html.RemoveType.Both).Replace("\n", "").Replace("\t", "");
                    if (!string.IsNullOrEmpty(itemKey) && !string.IsNullOrEmpty(itemValue))
                    {
                        itemValue = Encode.RemoveEscape_HTML(itemValue);
                        if (!DescriptionValue.Keys.Contains(itemKey))
                        {
                            DescriptionValue.Add(itemKey, itemValue);
                        }
                    }
                }
                else if (value.Trim().Length > 0)
                {
                    if (!string.IsNullOrEmpty(Description_Text))
                    {
                        Description_Text += "\r\n";
                    }
                    Description_Text += value.Replace("\n", "").Replace("\t", "");
                }
            }
        }
        /// <summary>
        /// Matches every key whose lowercased text contains one of the keywords. A plain value is
        /// appended, while a comma-separated value replaces the whole list gathered so far. Values
        /// are not trimmed, so "Red, Blue" yields "Red" and " Blue".
        /// </summary>
        private List<string> GetAttri(string[] List, Dictionary<string, string> DescriptionValue)
        {
            var AttriValue = new List<string>();
            var keys = DescriptionValue.Keys.ToList();
            foreach (var item in keys)
            {
                Sy.String itemU = item;
                if (itemU.ToLower().ContainsOne(List))
                {
                    var value = DescriptionValue[item];
                    if (!value.Contains(','))
                    {
                        AttriValue.Add(value);
                    }
                    else
                    {
                        AttriValue = value.Split(',').ToList();
                    }
                }
            }
            return AttriValue;
        }
        /// <summary>
        /// Tabs and line breaks are removed first, and the text is split on the given item marker.
        /// Each item needs pp_infoTag"&gt; and pp_infoCon"&gt; plus a '&lt;'; the key and value are
        /// the text from each marker up to "&lt;". So
        /// pp_infoTag"&gt;Material&lt;/span&gt;…pp_infoCon"&gt;Steel&lt;/span&gt; gives Material →
        /// Steel. Empty keys or values are dropped, and an existing key is not overwritten.
        /// </summary>
        private void GetKV(string CutHtml, string SpliterStr, Dictionary<string, string> DescriptionValue)
        {
            CutHtml = CutHtml.Replace("\t", "").Replace("\r", "").Replace("\n", "");
            if (CutHtml.Contains(SpliterStr))
            {
                var temlist = CutHtml.Split(new string[] { SpliterStr }, StringSplitOptions.None).ToList();
                foreach (string item in temlist)
                {
                    Sy.String itemU = item;
                    string SpliterKeyStart = "pp_infoTag\">";
                    string SpliterValueStart = "pp_infoCon\">";
                    string SpliterEnd = "<";
                    if (itemU.ContainsAll(SpliterKeyStart, SpliterValueStart, SpliterEnd))
                    {
                        string key = itemU.Mid(SpliterKeyStart, SpliterEnd);
                        string value = itemU.Mid(SpliterValueStart, SpliterEnd);
                        value = Encode.RemoveEscape_Java(value);
                        if (!string.IsNullOrEmpty(key) && !string.IsNullOrEmpty(value))
                        {
                            if (!DescriptionValue.Keys.Contains(key))
                            {
                                DescriptionValue.Add(key, value);
                            }
                        }
                    }
                }
            }
        }
        #endregion
        #region  不支持的方法
        /// <summary>
        /// DOM text is parsed exactly like raw HTML.
        /// </summary>
        public void DealDom(string Page, Action<string> UILog = null)
        {
            Deal(Page);
        }
        /// <summary>
        /// The DOM page is tried first. The raw page is parsed only while _CollectTime is still
        /// empty, for instance when DomPage was empty or had no ld+json block.
        /// </summary>
        public void Deal(string Page, string DomPage, Action<string> UILog = null)
        {
            DealDom(DomPage);
            if (string.IsNullOrEmpty(_CollectTime)) Deal(Page);
        }
        #endregion
    }
}
