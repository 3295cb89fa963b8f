/*
 * Models one product detail page as a SqlObject record: a constructor stores the task and URL,
 * then either calls base.Add() or puts the record in a caller's list. Deal(UILog) downloads
 * DetailUrl when Task.DoPage is set and passes the HTML to Deal(string); otherwise it only stamps
 * CollectTime. Deal(string) reads the product_info data-config JSON for price, currency, name,
 * sketch and attributes. It then scrapes the page text for images, the spec table, the please-note
 * lists, per-value images and the category path, builds every attribute-value combination into
 * Products, and ends with one Edt(). Most [NonSQL] properties are computed on each read by the
 * Cls_DefaultProperty singleton or AttributeHelper.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Inf_Collecting;
using Sy.Data;
using Sy;
using System.Threading;
using Sy.UI.Common;
using Sy.IO;
using Inf_Lightinthebox;
using Sy.Text;
using static VELVERO.Imp_LightintheboxJson;
using VELVERO.Lightinthebox;
using Imp_Collecting;
using Sy.UI;
using Attribute = Inf_Collecting.Attribute;

namespace Imp_Lightinthebox
{
    [SQLFullName]
    public class Detail : SqlObject<Detail>, INF_Detail_Property, INF_ExportProperty, INF_Detail_Function
    {
        /// <summary>
        /// 详情地址
        /// </summary>
        public string DetailUrl { get; set; }

        /// <summary>
        /// 初始化
        /// </summary>
        public Detail()
        {
        }
        /// <summary>
        /// Calls base.Add() right after setting Task and DetailUrl, so the record is added with
        /// only those two values filled; everything else comes later from Deal.
        /// </summary>
        public Detail(Model_Task task, string url)
        {
            this.Task = task;
            this.DetailUrl = url;
            base.Add();
        }
        /// <summary>
        /// Cls_DefaultProperty splits the raw price text into PriceValue and Unit. With lst null
        /// the record is added at once through base.Add(); otherwise it is only appended to lst and
        /// not added here.
        /// </summary>
        public Detail(Model_Task task, string url, string price, string title, List<Detail> lst)
        {
            this.Task = task;
            this.DetailUrl = url;
            this.PriceValue = SingletonOtherObject<Cls_DefaultProperty>.Instance.get_PriceValue(price);
            this.Unit = SingletonOtherObject<Cls_DefaultProperty>.Instance.GetUnit(price);
            this.Name = title;
            if (lst == null)
                base.Add();
            else
                lst.Add(this);
        }
        /// <summary>
        /// Forwards the product's URL, Price and Title to the constructor above, so the same
        /// null-list rule decides how the record is stored.
        /// </summary>
        public Detail(Model_Task task, INF_Product product, List<Detail> lst)
            : this(task, product.URL, product.Price, product.Title, lst)
        {
        }


        #region INF_Detail_Property 成员
        /// <summary>
        /// 价格
        /// </summary>
        [NonSQL]
        [UIAdapter("价格", Width = 80)]
        public string Price
        {
            // Joins the enum name of Unit, one space, then the raw PriceValue text; for example a
            // PriceValue of "12.99" shows as that name followed by " 12.99".
            get { return Unit.ToString() + " " + PriceValue; }
        }

        [NonSQL]
        public string Unit_Str
        {
            get { return Unit.ToString(); }
        }

        [NonSQL]
        public string Unit_Symbol
        {
            get { return Unit.GetDescription(); }
        }
        public UnitEnum Unit { get; set; }
        public string PriceValue { get; set; }

        /// <summary>
        /// Returns what Mid extracts between "_p" and ".htm" in the lowercased DetailUrl, or
        /// "NotFound" when either marker is absent.
        /// </summary>
        [UIAdapter("产品ID", Width = 70)]
        public string PID
        {
            get
            {
                // Both the check and the search use the lowercased copy, so an upper-case "_P" or
                // ".HTM" is found too.
                Sy.String lowerUrl = DetailUrl.ToLower();
                string PidStart = "_p";
                string PidEnd = ".htm";
                if (lowerUrl.Contains(PidStart) && lowerUrl.Contains(PidEnd))
                {
                    return lowerUrl.Mid(PidStart, PidEnd);
                }
                else
                    return "NotFound";
            }
        }
        /// <summary>
        /// Read-only alias of DetailUrl.
        /// </summary>
        public string Url { get => DetailUrl;}

        public List<string> PageImages { get; set; }

        [UIAdapter("标题", Width = 230)]
        public string Name { get; set; }
        public string Shopname { get; set; }
        [NonSQL]
        [UIAdapter("属性", Width = 270)]
        public string AttributesJson
        {
            // Serialized again from Attributes on every read, so it always matches the current
            // list.
            get { return JsonObject.ToJson(Attributes); }
        }
        public List<Attribute> Attributes { get; set; }
        
        /// <summary>
        /// Constant true.
        /// </summary>
        public bool HasAttributeID { get => true; }
        public List<VariantAttr> Products { get; set; }
        public string Sketch { get; set; }
        [NonSQL]
        public string Sketch_Html
        {
            get { return SingletonOtherObject<Cls_DefaultProperty>.Instance.get_Sketch_Html(this); }
        }

        public Dictionary<string, string> Description_Kv { get; set; }
        [NonSQL]
        public string Description
        {
            get { return SingletonOtherObject<Cls_DefaultProperty>.Instance.get_Description_Html(this); }
        }

        public string DescriptionNoBrand
        {
            get => SingletonOtherObject<Cls_DefaultProperty>.Instance.get_Description_Html(this, false);
        }
        [UIAdapter("简介", Width = 255)]
        [NonSQL]
        public string Description_Kv_Json
        {
            get { return SingletonOtherObject<Cls_DefaultProperty>.Instance.get_Description_Json(this).RemoveEscape_Java(); }
        }

        [NonSQL]
        public string ExportColor { get; set; }
        [NonSQL]
        public string ExportSize { get; set; }
        [NonSQL]
        public string[] Colors
        {
            get
            {
                // Derived from Attributes on every read, so it is only filled after Deal has
                // parsed the attributes.
                return AttributeHelper.Instance.GetColorInAtts(Attributes);
            }
        }

        [NonSQL]
        public string[] Sizes
        {
            get
            {
                return AttributeHelper.Instance.GetSizeInAtts(Attributes);
            }
        }
        public string CnPlatform { get { return Task.AdtPlatform().GetDescription(); } }
        public string EnPlatform { get { return Task.AdtPlatform().ToString(); } }
        public string TaskName { get { return Task.Name; } }
        [NonSQL]
        /// <summary>
        /// 产品图片的Json
        /// </summary>
        public string PageImageJson => Cls_DefaultProperty.Instance[this];
        /// <summary>
        /// 产品图片的竖线连接
        /// </summary>
        [NonSQL]
        public string PageImagesVerticalLine => Cls_DefaultProperty.Instance.get_ImagesVerticalLine(this);
        /// <summary>
        /// 产品图片的逗号连接
        /// </summary>
        [NonSQL]
        public string PageImagesComma => Cls_DefaultProperty.Instance.get_ImagesComma(this);
        /// <summary>
        /// 产品图片的分号连接
        /// </summary>
        [NonSQL]
        public string PageImagesSemicolon => Cls_DefaultProperty.Instance.get_ImagesSemicolon(this);
        /// <summary>
        /// 产品所有图片的Json
        /// </summary>
        [NonSQL]
        public string AllImageJson => Cls_DefaultProperty.Instance.get_AllImage_Json(this);
        /// <summary>
        /// 产品所有图片
        /// </summary>
        [NonSQL]
        public List<string> AllImages => Cls_DefaultProperty.Instance.get_AllImage(this);

        /// <summary>
        /// 采集关键词
        /// </summary>
        public List<string> Keyword { get; set; }

        /// <summary>
        /// 产品上传结果错误
        /// </summary>
        [NonSQL]
        public UploadResult UploadResult { get; set; }
        /// <summary>
        /// The setter calls Edt for this one field only once Inited is true; Deal(string) writes
        /// _CollectTime directly and relies on its final Edt() instead.
        /// </summary>
        public string CollectTime { get => _CollectTime; set { _CollectTime = value; if (Inited) Edt(nameof(CollectTime)); } }

        private string _CollectTime;
        /// <summary>
        /// 所属任务
        /// </summary>
        [SQLEnumKey(SQLKey.Task)]
        public Model_Task Task { get; set; }
        #endregion

        [NonSQL]
        public List<ImageInfo> AllImagesWithInfo
        {
            get
            {
                return SingletonOtherObject<Cls_DefaultProperty>.Instance.get_AllImagesWithInfo(this);
            }
        }

        /// <summary>
        /// 父级类目-子类目-具体类目
        /// </summary>
        public string Category { get; set; }
        /// <summary>
        /// 具体类目
        /// </summary>
        public string CategoryDetail { get; set; }

        public string Description_Text { get; set; }

        /// <summary>
        /// MemberwiseClone is shallow, so the copy shares its lists (Attributes, PageImages,
        /// Products, Description_Kv) with this object.
        /// </summary>
        public INF_Detail_Property Clone()
        {
            return (INF_Detail_Property)MemberwiseClone();
        }

        public INF_Detail_Property[] CloneByColor()
        {
            // Hands Colors and a setter to AttributeHelper.CloneByOneAtt; the lambda writes the
            // given value into ExportColor of the object it receives.
            return AttributeHelper.Instance.CloneByOneAtt((INF_Detail_Property)this, Colors, (o, v) => o.ExportColor = v);
        }

        public INF_Detail_Property[] CloneBySize()
        {
            // Same as CloneByColor, but uses Sizes and sets ExportSize.
            return AttributeHelper.Instance.CloneByOneAtt((INF_Detail_Property)this, Sizes, (o, v) => o.ExportSize = v);
        }

        /// <summary>
        /// With Task.DoPage the page is fetched and parsed, and the thread then sleeps 500 ms,
        /// which spaces out successive fetches when details run one after another. Without it, only
        /// CollectTime is set, through the setter.
        /// </summary>
        public void Deal(System.Action<string> UILog = null)
        {
            if (Task.DoPage)
            {
                string ResultHtml = Global_Fun.GetHtml(DetailUrl);
                Deal(ResultHtml);
                Thread.Sleep(500);
            }
            else
                CollectTime = Sy.DataTimeFormat.Default();
        }

        public string GetImageName(string url)
        {
            return SingletonOtherObject<Cls_DefaultProperty>.Instance.GetImageName(this, url);
        }

        public string GetImageSavePath(ImageInfo url, bool p, bool t, bool i, bool m)
        {
            return SingletonOtherObject<Cls_DefaultProperty>.Instance.GetImageSavePath(this, url, p, t, i, m);
        }

        /// <summary>
        /// Fills the record from page HTML; each early return leaves every field as it was and
        /// skips Edt().
        /// </summary>
        public void Deal(string Page, System.Action<string> UILog = null)
        {
            // An empty or null page is written to a debug file, and nothing else happens.
            if (string.IsNullOrEmpty(Page))
            {
                Debug.PrintHtmltoFile("Ligthinthebox:GetDetail_HtmlIsNullError", Page);
                return;
            }
            // Tries the single-quoted form of the data-config attribute first and then the
            // double-quoted form; if neither pair of markers is present, it returns silently.
            string sStart = "<script type=\"text/javascript\" id='_prodInfoConfig_' data-config='";
            string sEnd = "'>";
            if (!Page.Contains(sStart) || !Page.Contains(sEnd))
            {
                sStart = "<script type=\"text/javascript\" id=\"_prodInfoConfig_\" data-config=\"";
                sEnd = "\">";
                if (!Page.Contains(sStart) || !Page.Contains(sEnd))
                {
                    return;
                }
            }
            // The JSON sits inside an HTML attribute, so entities are decoded before it is
            // deserialized.
            Sy.String htmlTxt = Page, sJson = htmlTxt.Mid(sStart, sEnd);
            sJson = Encode.RemoveEscape_HTML(sJson);
            // DeserializeSafety yields null on failure; the JSON is then dumped to a debug file
            // and parsing stops.
            Dictionary<string, Cls_PID> arrProps = Sy.Data.JsonObject.DeserializeSafety<Dictionary<string, Cls_PID>>(sJson);
            if (arrProps == null)
            {
                Debug.PrintHtmltoFile("Ligthinthebox:GetDetail_JsonToHtmlError", sJson);
                return;
            }

            // Only the first value of the dictionary is used, whatever its key.
            Cls_PID oProductInfo = arrProps.Values.ToList()[0];
            string String_Unit = oProductInfo.currencySymbol;
            // A missing currency symbol gives UnitEnum.Unknow, and a missing salePrice gives
            // PriceValue "-1".
            if (string.IsNullOrEmpty(String_Unit))
                Unit = UnitEnum.Unknow;
            else
                Unit = SingletonOtherObject<Cls_DefaultProperty>.Instance.GetUnit(oProductInfo.currencySymbol);
            PriceValue = oProductInfo.salePrice ?? "-1";

            //产品图片。
            string ImageStart = ",\"image\":[\"",
                ImageEnd = "\"]";
            // Images come from the page text rather than the config JSON: the array between
            // ,"image":[" and "]; if either marker is absent, PageImages is null.
            Sy.String html = Page;
            if (!html.Contains(ImageStart) || !html.Contains(ImageEnd))
            {
                PageImages = null;
            }
            else
            {
                string Images = html.Mid(ImageStart, ImageEnd);
                string Images_splitStart = "\",\"";
                // An empty image list leaves PageImages null.
                if (Images.Length == 0)
                {
                    PageImages = null;
                }
                else
                {
                    // Splits on the quote-comma-quote separator, so a.jpg","b.jpg becomes two
                    // entries; Java-style escapes are then undone in each one.
                    List<string> arrImages = Images.Split(new string[] { Images_splitStart }, StringSplitOptions.None).ToList();
                    //还原Json转义字符串。格式化图片大小。
                    for (int i = 0; i < arrImages.Count; i++)
                    {
                        arrImages[i] = Sy.Text.Encode.RemoveEscape_Java(arrImages[i]);

                        //获取不到，不管。
                        System.Text.RegularExpressions.Regex sizeRegex = new System.Text.RegularExpressions.Regex(@"/\d+x\d+/");
                        // Every /NxM/ size segment becomes /1000x1000/, e.g. ".../640x640/x.jpg"
                        // turns into ".../1000x1000/x.jpg"; URLs without such a segment stay
                        // unchanged.
                        arrImages[i] = sizeRegex.Replace(arrImages[i], "/1000x1000/");
                    }
                    PageImages = arrImages;
                }
            }

            //产品名。
            Name = oProductInfo.original_name ?? "";

            //供应商，选填。
            Shopname = "";

            //属性信息。暂时不能匹配无产品属性(线衫)。
            //属性值。
            Attributes = new List<Attribute>();

            //描述简介。
            Sketch = (oProductInfo.is_limit_text ?? "")
                .Replace("<strong>","").Replace("</strong>","");

            Dictionary<string, string> dicToDescription = new Dictionary<string, string>();
            // The spec table is found by this exact opening tag. Its rows are split on "<tr>", and
            // each row's key is read from a strong-title <th> first, then from a plain "<th >".
            string mtable_class_Start = "<table class=\"table table-condensed mini-text ctr-info ctr-track-a\" ctr=\"{'area':'speciflcations','type':'public'}\">", mtable_class_End = "</table>";
            if (html.Contains(mtable_class_Start) && html.Contains(mtable_class_End))
            {
                //描述简介 属性与属性值信息。
                string ivalue_Start = "<tr>", ikey_Start = "<th class=\"strong-title\">", ikey_Start2 = "<th >";
                string ikey_End = "</th>";
                string spliterValue_Start = "target=\"_blank\">", spliterValue_End = "</a>";

                string specTable = html.Mid(mtable_class_Start, mtable_class_End);
                if (specTable.Contains(ivalue_Start))
                {
                    List<string> LstDesByLi = specTable.Split(new string[] { ivalue_Start }, StringSplitOptions.None).ToList();
                    foreach (string item in LstDesByLi)
                    {
                        Sy.String row = item;
                        if (row.Contains(ikey_Start) && row.Contains(ikey_End))
                        {
                            GetDescription(row, ikey_Start, ikey_End, spliterValue_Start, spliterValue_End, dicToDescription);
                        }
                        else if (row.Contains(ikey_Start2) && row.Contains(ikey_End))
                        {
                            GetDescription(row, ikey_Start2, ikey_End, spliterValue_Start, spliterValue_End, dicToDescription);
                        }
                    }
                }   
            }
            // Assigned even when no row matched, so Description_Kv is never null after a
            // successful parse.
            Description_Kv = dicToDescription;
            Description_Text = GetDescriptionText(Page);
            //获取属性。包括颜色，尺寸等
            Dictionary<string, string> dicToImage = new Dictionary<string, string>();
            // Attributes whose items list is null are skipped. Value names are unescaped and kept
            // in order, and the Attribute index is the running count: 0, 1, 2, and so on. For each
            // raw value name, only the first binding_image is kept.
            if (oProductInfo.attributes != null)
            {
                foreach (Cls_PID.Cls_AttributesItem attItem in oProductInfo.attributes)
                {
                    List<string> attValues = new List<string>();
                    if (attItem.items != null)
                    {
                        foreach (Cls_PID.Cls_AttributesItem.Cls_ItemsItem valueItem in attItem.items)
                        {
                            if (valueItem.name != null)
                            {
                                attValues.Add(Sy.Text.Encode.RemoveEscape_Java(valueItem.name));
                                if (valueItem.binding_image != null && !dicToImage.Keys.Contains(valueItem.name))
                                    dicToImage.Add(valueItem.name, valueItem.binding_image.ToString());
                            }
                        }
                        Attributes.Add(new Attribute(Attributes.Count, attItem.name, attItem.id, attValues.ToArray()));
                    }
                }
            }

            //图片渲染。
            List<string> keys = dicToImage.Keys.ToList();
            // For each bound value, the page must contain "img_" plus the binding id, followed by
            // a data-normal attribute. A single failure sets dicToImage to null and stops the
            // loop, so no value gets an image.
            if (dicToImage != null)
                for (int di = 0; di < keys.Count; di++)
                {
                    string formUrl = "img_" + dicToImage[keys[di]];
                    if (!Page.Contains(formUrl))
                    {
                        dicToImage = null;
                        break;
                    }

                    // Split element [1] ends at the marker's second occurrence, if there is one,
                    // so data-normal has to appear before that point.
                    Sy.String afterMarker = Page.Split(new string[] { formUrl }, StringSplitOptions.None)[1];
                    string style_Start = "data-normal=\"", style_End = "\"";
                    // The check and Mid both read the text after the marker, so it takes the first
                    // data-normal after that marker.
                    if (!afterMarker.Contains(style_Start) || !afterMarker.Contains(style_End))
                    {
                        dicToImage = null;
                        break;
                    }
                    dicToImage[keys[di]] = afterMarker.Mid(style_Start, style_End);
                }

            // 格式化图片大小。
            Dictionary<string, string> _dicToImageTemp = new Dictionary<string, string>();
            if (dicToImage != null)
                foreach (var item in dicToImage)
                {
                    System.Text.RegularExpressions.Regex sizeRegex = new System.Text.RegularExpressions.Regex(@"/\d+x\d+/");
                    _dicToImageTemp.Add(item.Key, sizeRegex.Replace(dicToImage[item.Key], "/1000x1000/"));
                }
            // When a lookup failed, this leaves an empty dictionary rather than null, so
            // ContainsKey below can run safely; otherwise every URL is resized as above.
            dicToImage = _dicToImageTemp;

            //产品=尺码+颜色。
            if (Attributes == null || !(Attributes.Count > 0))
                Products = null;
            else
            {
                // Builds the cartesian product of all attribute values. The first attribute
                // creates one VariantAttr per value; each later attribute clones every existing
                // variant once per value and adds that value. For example, Color {Red, Blue} with
                // Size {S, M, L} gives 2 and then 6 variants. An attribute with no values leaves
                // the list empty.
                List<VariantAttr> products = new List<VariantAttr>();

                List<VariantAttr> nextProducts = new List<VariantAttr>();
                bool bFirst = true;
                foreach (var att in Attributes)
                {
                    string attName = att.Name;
                    foreach (var value in att.Values)
                    {
                        List<string> imgs = null;
                        if (dicToImage.ContainsKey(value))
                        {
                            imgs = new List<string>() { dicToImage[value] };
                        }
                        if (bFirst)
                        {
                            nextProducts.Add(
                                new VariantAttr(
                                     oProductInfo.id.ToString(),
                                    new List<string> { value },
                                    Attributes,
                                     imgs,
                                    oProductInfo.salePrice
                                    ));
                        }
                        else
                            foreach (var variant in products)
                            {
                                var att_copy = variant.Clone();
                                att_copy.AddAttrValue(att, value);
                                // A later value's image replaces the image carried over from an
                                // earlier attribute.
                                if (imgs != null)
                                    att_copy.Images = imgs;
                                nextProducts.Add(att_copy);
                            }
                    }
                    //nextProducts过渡合并。
                    products.Clear();
                    products.AddRange(nextProducts);
                    nextProducts.Clear();
                    bFirst = false;
                }
                Products = products;
                // IDs are calculated only after all combinations exist, each against the full
                // Attributes list.
                this.Products.ForEach(Product => Product.CalcID(Attributes));
            }

            Keyword = VELVERO.Imp_Common.Instance.GetKeywordsFromHtmlPage(Page);

            // Written to the backing field so the setter does not call a field-level Edt before
            // the final Edt().
            _CollectTime = Sy.DataTimeFormat.Default();

            {
                // The category path is read from the block after "itemListElement" up to
                // </script>, split on "item". Each "name" found is appended with ">", so Home,
                // Clothing, Dresses gives CategoryDetail "Home>Clothing>Dresses" and Category
                // "Dresses".
                string ProductCategoryStart = "\"itemListElement\"", ProductCategoryEnd = "</script>";
                if (html.ContainsAll(ProductCategoryStart, ProductCategoryEnd))
                {
                    Sy.String ProductCategory = html.Mid(ProductCategoryStart, ProductCategoryEnd);
                    ProductCategory = Sy.Text.Encode.RemoveEscape_HTML(ProductCategory);
                    string item_start = "item";
                    if (ProductCategory.Contains(item_start))
                    {
                        Sy.String[] item_list = ProductCategory.Split(item_start);
                        CategoryDetail = "";
                        foreach (Sy.String item in item_list)
                        {
                            string name_start = "\"name\":\"", name_end = "\"";
                            if (item.ContainsAll(name_start, name_end))
                            {
                                // CategoryDetail starts afresh above, so parsing the same record
                                // twice gives the path once.
                                if (CategoryDetail != null && CategoryDetail.Length > 0)
                                {
                                    CategoryDetail += ">";
                                }
                                string name = item.Mid(name_start, name_end);
                                CategoryDetail += name;
                                Category = name;
                            }
                        }
                    }
                }
            }

            // Saves all fields parsed above in a single edit.
            Edt();
        }

        /// <summary>
        /// Collects the text of every please-note list, with tags removed, joined by CRLF. Split
        /// index 0 is the text before the first list, so it is skipped, and pieces without
        /// &lt;/ul&gt; add nothing.
        /// </summary>
        private string GetDescriptionText(string Page)
        {
            string Description_Text = "";
            Sy.String html = Page;
            string ul_start = "<ul class=\"please-note-ul\">", ul_end = "</ul>";
            if (html.Contains(ul_start))
            {
                var liPageWithDes = html.Split(ul_start).ToList();
                for (int i = 1; i <= liPageWithDes.Count - 1; i++)
                {
                    Sy.String listText = liPageWithDes[i];
                    if (listText.Contains(ul_end))
                    {
                        if (Description_Text.Length > 0)
                        {
                            Description_Text += "\r\n";
                        }
                        Description_Text += Sy.Text.Html.RemoveTag(listText.Split(ul_end)[0]);
                    }
                }
            }
            return Description_Text;
        }

        /// <summary>
        /// The key is the text between the key markers. The value joins the text of every anchor
        /// between target="_blank"&gt; and &lt;/a&gt;, each followed by ";", e.g.
        /// "Cotton;Polyester;". A row with an empty key or no anchors adds nothing, and an existing
        /// key keeps its first value.
        /// </summary>
        private void GetDescription(Sy.String DesDetailItem, string SpliterKeyStart, string SpliterKeyEnd,
            string SpliterValueStart, string SpliterValueEnd, Dictionary<string, string> DescriptionValue)
        {

            string SDesValue = "";

            //键是指简介段衣领样式那样的简介栏目。颜色尺码也是可以的但不要也行。
            string SDesKey = DesDetailItem.Mid(SpliterKeyStart, SpliterKeyEnd);

            //多个键值连接。
            if (DesDetailItem.Contains(SpliterValueStart))
            {
                string[] SDesValueLi = DesDetailItem.ToString().Split(new string[] { SpliterValueStart }, StringSplitOptions.None);
                foreach (string SDesDel in SDesValueLi)
                {
                    //使用<a分离获取值。
                    if (SDesDel.Contains(SpliterValueEnd))
                        SDesValue += SDesDel.Split(new string[] { SpliterValueEnd }, StringSplitOptions.None)[0] + ";";
                }
            }

            if (!string.IsNullOrEmpty(SDesKey) && !string.IsNullOrEmpty(SDesValue))
                if (!DescriptionValue.Keys.Contains(SDesKey))
                {
                    SDesKey = SDesKey.RemoveEscape_HTML();
                    SDesValue = Sy.Text.Encode.RemoveEscape_HTML(SDesValue);
                    SDesValue = SDesValue.RemoveEscape_Java();
                    DescriptionValue.Add(SDesKey, SDesValue);
                }
        }

        /// <summary>
        /// Empty, so in Deal(Page, DomPage) only Page affects the result.
        /// </summary>
        public void DealDom(string Page, Action<string> UILog = null)
        {
        }

        /// <summary>
        /// Calls DealDom and then Deal(Page); UILog is passed to neither.
        /// </summary>
        public void Deal(string Page, string DomPage, Action<string> UILog = null)
        {
            DealDom(DomPage);
            Deal(Page);
        }
    }
}
