/*
 * Holds one product page's data as a stored record and fills it by scraping page text. A row is
 * created from a bare URL or from list-page data such as price and title. Deal then fetches or
 * receives HTML and reads the embedded pageConfig script for the name, variant combinations,
 * attribute ids and images. It reads the markup for currency, shop, parameters, keywords and the
 * category path, and ends by calling Edt(). The read-only properties format this data for export
 * and the UI through the Cls_DefaultProperty and AttributeHelper singletons.
 */
using Inf_Collecting;
using Inf_JD;
using System;
using System.Collections.Generic;
using System.Linq;
using Sy;
using Sy.Data;
using Sy.UI.Common;
using System.Threading;

using Sy.Text;
using Sy.Threading;
using Attribute = Inf_Collecting.Attribute;

namespace Imp_JD
{
    /// <summary>
    /// 京东产品
    /// </summary>
    [SQLFullName]
    public class Detail : SqlObject<Detail>, INF_Detail_Property, INF_ExportProperty, INF_Detail_Function
    {
        /// <summary>
        /// The product page address; PID and Url are derived from it, and the Deal overload that
        /// fetches HTML reads it.
        /// </summary>
        public string DetailUrl { get; set; }

        /// <summary>
        /// Parameterless constructor for the storage base; it sets no fields itself.
        /// </summary>
        public Detail() : base()
        {

        }
        /// <summary>
        /// 批量导入
        /// </summary>
        /// <param name="task"></param>
        /// <param name="url"></param>
        public Detail(Model_Task task, string url) : base()
        {
            // Add runs only after the task and URL are assigned, so the stored row already has
            // both.
            Task = task;
            DetailUrl = url;
            Add();
        }
        /// <summary>
        /// 采集模式
        /// </summary>
        /// <param name="task"></param>
        /// <param name="url"></param>
        /// <param name="price"></param>
        /// <param name="title"></param>
        public Detail(Model_Task task, string url, string price, string title, List<Detail>  lst) : base()
        {
            Task = task;
            DetailUrl = url;
            // The shared helper parses both the numeric value and the currency unit from the same
            // list-page price text.
            PriceValue = SingletonOtherObject<Cls_DefaultProperty>.Instance.get_PriceValue(price);
            Unit = SingletonOtherObject<Cls_DefaultProperty>.Instance.GetUnit(price);
            Name = title;

            // With a null list the row is stored at once; otherwise it is only appended to the
            // caller's list and nothing is stored here.
            if (lst == null)
                Add();
            else
                lst.Add(this);
        }
        /// <summary>
        /// URL is read through the Inf_Collecting interface view of the same object, while price
        /// and title come through the Inf_JD one.
        /// </summary>
        public Detail(Model_Task task, Inf_JD.INF_DetailSimple p, List<Detail> lst) : this(task, ((Inf_Collecting.INF_DetailSimple)p).URL, p.Price, p.Title, lst)
        {

        }

        #region MyRegion

        [SQLEnumKey(SQLKey.Task)]
        public Model_Task Task { get; set; }

        /// <summary>
        /// ￥1,023.00 
        /// </summary>
        [NonSQL]
        [UIAdapter("价格", Width = 90)]
        public string Price
        {
            get
            {
                // Returns "-1" when the unit is unknown or the value is the -1 marker. Otherwise
                // it joins the enum name and the value with a space, so unit X with "358.00" gives
                // "X 358.00".
                if (Unit == UnitEnum.Unknow || PriceValue == "-1")
                {
                    return "-1";
                }
                else
                    return Unit + " " + PriceValue;
            }
        }
        [NonSQL]
        public string Unit_Str => Unit.ToString();
        [NonSQL]
        public string Unit_Symbol => Unit.GetDescription();

        /// <summary>
        /// Set from the page's price markup in Deal, or from list-page price text in the
        /// collect-mode constructor.
        /// </summary>
        public UnitEnum Unit { get; set; }

        /// <summary>
        /// 1023.00
        /// </summary>
        public string PriceValue { get; set; }

        [UIAdapter("产品ID", Width = 90)]
        public string PID
        {
            get
            {
                // https://item.jd.com/1958566.html
                Sy.String url = DetailUrl.ToLower();
                // The id is the text between "com/" and ".html" in the lowercased URL, so the
                // sample above gives "1958566". A URL lacking either marker yields the string
                // "NotFound", not null.
                string com = "com/", url_mark = ".html";
                if (url.ContainsAll(com, url_mark))
                    return url.Mid(com, url_mark);
                return "NotFound";
            }
        }

        public string Url => DetailUrl;

        /// <summary>
        /// 搜索关键字
        /// </summary>
        public List<string> Keyword { get; set; }

        /// <summary>
        /// 详情图片集合
        /// </summary>
        public List<string> PageImages { get; set; }

        [UIAdapter("标题", Width = 230)]
        public string Name { get; set; }

        public string Shopname { get; set; }

        /// <summary>
        /// Serializes the attribute list as it currently stands, so it reflects real attributes
        /// only after Deal has filled them.
        /// </summary>
        [NonSQL]
        [UIAdapter("属性", Width = 240)]
        public string AttributesJson => JsonObject.ToJson(Attributes);

        /// <summary>
        /// 产品属性
        /// </summary>
        public List<Attribute> Attributes { get; set; } 

        /// <summary>
        /// Always true, since Deal reads attribute ids from the page's choose-attr markup.
        /// </summary>
        public bool HasAttributeID => true;

        /// <summary>
        /// 采集文件的属性组合
        /// </summary>
        public List<VariantAttr> Products { get; set; } 

        /// <summary>
        /// 短描述
        /// </summary>
        public string Sketch { get; set; }

        [NonSQL]
        public string Sketch_Html => SingletonOtherObject<Cls_DefaultProperty>.Instance.get_Sketch_Html(this);

        /// <summary>
        /// 产品属性(规格参数：key=颜色，value=棕色)
        /// </summary>
        public Dictionary<string, string> Description_Kv { get; set; } 

        [NonSQL]
        public string Description
        {
            // Description and DescriptionNoBrand call the same helper and differ only in the
            // boolean passed: true here, false below.
            get => SingletonOtherObject<Cls_DefaultProperty>.Instance.get_Description_Html(this, true);
        }
        public string DescriptionNoBrand
        {
            get => SingletonOtherObject<Cls_DefaultProperty>.Instance.get_Description_Html(this, false);
          
        }

        /// <summary>
        /// The helper's JSON goes through Java-style escape removal before it is shown.
        /// </summary>
        [NonSQL]
        [UIAdapter("简介", Width = 270)]
        public string Description_Kv_Json => Sy.Text.Encode.RemoveEscape_Java(SingletonOtherObject<Cls_DefaultProperty>.Instance.get_Description_Json(this));

        public string Category { get; set; }

        public string CategoryDetail { get; set; }

        [NonSQL]
        public string ExportColor { get; set; }
        [NonSQL]
        public string ExportSize { get; set; }

        /// <summary>
        /// 颜色集合
        /// </summary>
        [NonSQL]
        public string[] Colors => AttributeHelper.Instance.GetColorInAtts(Attributes); 

        /// <summary>
        /// 尺码集合
        /// </summary>
        [NonSQL]
        public string[] Sizes => AttributeHelper.Instance.GetSizeInAtts(Attributes);

        /// <summary>
        /// Needs Task to be set; the text comes from the task's adapter platform enum.
        /// </summary>
        public string CnPlatform => Task.AdtPlatform().GetDescription();

        public string EnPlatform => Task.AdtPlatform().ToString();

        public string TaskName => Task.Name;


        [NonSQL]
        public UploadResult UploadResult { get; set; }

        /// <summary>
        /// 各个表的属性会不同，有的叫CreateTime，有的叫Inputdate，不能用这个作为绑定UI 同步 排序的字段，
        /// 最好封装新的属性，在编辑的时候是不维护CollectTime字段，
        /// 在最后的时候再同步给erp对象
        /// </summary>
        string _CollectTime;
        public string CollectTime
        {
            get
            {
                return _CollectTime;
            }
            set
            {
                _CollectTime = value;
                // Edt is called with this property's name only when Inited is true.
                if (Inited)
                {
                    Edt(nameof(CollectTime));
                }
            }
        }
        #endregion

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

        /// <summary>
        /// 产品详情文本，为提高连接编辑器速度，需要避免重复解析Html，所以额外提供一个Html转换文本的属性
        /// </summary>
        public string Description_Text => "";

        /// <summary>
        /// 克隆对象,不克隆变体属性
        /// </summary>
        public INF_Detail_Property Clone()
        {
            // MemberwiseClone is shallow, so the clone shares the Attributes, Products, image and
            // keyword lists with the original, and changes to those lists show in both.
            return MemberwiseClone() as INF_Detail_Property;
        }

        public INF_Detail_Property[] CloneByColor()
        {
            // The helper receives the color values and a setter that writes each one into
            // ExportColor on a copy. CloneBySize works the same way with Sizes and ExportSize.
            return AttributeHelper.Instance.CloneByOneAtt(this, Colors, (o, v) => o.ExportColor = v);
        }

        public INF_Detail_Property[] CloneBySize()
        {
            return AttributeHelper.Instance.CloneByOneAtt(this, Sizes, (o, v) => o.ExportSize = v);
        }

        public void Deal(Action<string> UILog = null)
        {
            // With DoPage set, the page is fetched and parsed, then the thread pauses 500 ms
            // before returning. Otherwise only the collect time is stamped, through the setter.
            if (Task.DoPage)
            {
                string html = Global_Fun.GetHtml(DetailUrl);
                Deal(html);
                Thread.Sleep(500);
            }
            else
            {
                CollectTime = DataTimeFormat.Default();
            }
        }

        public string GetImageName(string url)
        {
            return SingletonOtherObject<Cls_DefaultProperty>.Instance.GetImageName(this, url);
        }

        public string GetImageSavePath(ImageInfo url, bool p, bool t, bool i, bool m)
        {
            return SingletonOtherObject<Cls_DefaultProperty>.Instance.GetImageSavePath(this, url,p,t,i,m);
        }


        public void Deal(string html, Action<string> UILog = null)
        {
            // An empty page is dumped for debugging and every field is left unchanged.
            if (string.IsNullOrEmpty(html))
            {
                Debug.PrintHtmltoFile("JD:GetDetail_HtmlIsNullError", html, ""); return;
            }

            #region JS

            Sy.String Page = html;
            // Keys are lists compared by reference, so the check below compares their values to
            // catch a repeated value combination.
            Dictionary<List<string>, string> Skus = new Dictionary<List<string>, string>();

            // The name, attributes, variants and images all come from the pageConfig script
            // object, cut from its start to the first "};". If that object is absent, those fields
            // keep their earlier values.
            string geshi_fir = "var pageConfig = ";

            if (Page.Contains(geshi_fir))
            {
                Sy.String pageConfig = Page.Mid(geshi_fir, "};");
                string name_fir = "name: '";
                if (pageConfig.Contains(name_fir))
                {
                    // The name is the text up to the next single quote, with Java-style escapes
                    // then removed.
                    Name = pageConfig.Mid(name_fir, "'");
                    Name = Sy.Text.Encode.RemoveEscape_Java(Name);
                }

                #region 产品属性
                Attributes = new List<Attribute>();
                // attr collects each attribute name with its distinct values across all SKU
                // entries, in first-seen order.
                Dictionary<string, List<string>> attr = new Dictionary<string, List<string>>();

                #region 变体属性值配置
                //"colorSize":[{"152":"100026126210","202":"洋紫罗兰色 -M码","199":"洋紫罗兰色 -L码","3":"常规款"},{"152":"100026126210","202":"洋紫罗兰色 -M码","207":"洋紫罗兰色 -S码","4":"修身款"}],
                string colorSize_fir = "colorSize:", warestatus_sec = "warestatus";
                // The section is skipped when the block up to warestatus contains "{},". Otherwise
                // the block is cut again up to the first "]," and split into entries only when it
                // holds at least two, joined by "},{".
                if (pageConfig.ContainsAll(colorSize_fir, warestatus_sec))
                {
                    Sy.String colorSizeBlock = pageConfig.Mid(colorSize_fir, warestatus_sec);
                    if (!colorSizeBlock.Contains("{},"))
                    {
                        colorSizeBlock = pageConfig.Mid(colorSize_fir, "],");
                        if (colorSizeBlock.Contains("},{"))
                        {
                            List<Sy.String> skuEntries = colorSizeBlock.Split("},{", StringSplitOptions.None).ToList();

                            foreach (var skuEntry in skuEntries)
                            {
                                // Quotes and brackets are stripped so each entry becomes a flat
                                // comma list. For example, skuId:100,Color:Red,Size:M gives skuId
                                // "100" and values [Red, M], and adds Red under Color and M under
                                // Size in attr.
                                Sy.String item = skuEntry.Replace("\"", "").Replace("[", "").Replace("{", "").Replace("}", "").Trim();
                                List<Sy.String> att = item.Split(",", StringSplitOptions.None).ToList();

                                string skuId = "";
                                List<string> values = new List<string>();
                                foreach (var item_att in att)
                                {
                                    if (item_att.Contains(":"))
                                    {
                                        // k is the text before the first colon, and v is the text
                                        // after it up to any further colon.
                                        string k = item_att.Split(":")[0];
                                        string v = item_att.Split(":")[1];

                                        if (k != "skuId")
                                        {
                                            if (attr.Keys.Contains(k))
                                            {
                                                if (!attr[k].Contains(v))
                                                {
                                                    attr[k].Add(v);
                                                }
                                            }
                                            else
                                            {
                                                attr.Add(k, new List<string> { v });
                                            }

                                            values.Add(v);
                                        }
                                        else
                                        {
                                            skuId = v;
                                        }
                                    }
                                }
                                // An entry is recorded only if its value combination is new and it
                                // has both a skuId and at least one value.
                                if (!Skus.Keys.Any(k => k.SequenceEqual(values)))
                                {
                                    if (skuId.NotEmpty())
                                    {
                                        if (values.Count > 0)
                                        {
                                            Skus.Add(values, skuId);
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
                #endregion

                #region data-type=Size
                //<div data-type="Size">
                //<div id="choose-attr-2" class="li p-choose clearfix">
                //<div class="dt">尺码：</div>
                //<div class="dd">
                //<a href="javascript:;" class="" data-value="24.5 白+绿"><s></s>杂色24.5</a><a href="javascript:;" class="" data-value="24.5 白+绿"><s></s>白+绿24.5</a><a href="javascript:;" class="" data-value="24.5 黑+蓝"><s></s>黑+蓝24.5</a><a href="javascript:;" class="" data-value="24.5 黑+绿"><s></s>黑+绿24.5</a>
                //</div>
                //</div>
                //</div>
                foreach (var item in attr)
                {
                    // Each attribute name is matched against a data-type marker anywhere in the
                    // full page; a name with no marker produces no Attribute.
                    if (Page.Contains("data-type=\"" + item.Key + "\""))
                    {
                        var textBefore = Page.Split("data-type=\"" + item.Key + "\"")[0];
                        if (textBefore.Contains("<div id=\"choose-attr-"))
                        {
                            // The id comes from the last choose-attr div opened before the marker,
                            // up to its closing quote, so <div id="choose-attr-2" gives "2".
                            string tempAttrID = textBefore.Split("<div id=\"choose-attr-").Last();

                            string AttrID = tempAttrID.Split('"')[0];
                            // Attributes.Count is taken before the add, so each new entry's index
                            // equals its position in the list.
                            Attributes.Add(new Attribute(Attributes.Count, item.Key, AttrID, item.Value.ToArray()));
                        }
                    }
                }

                #endregion

                #endregion


                // Images are read from the same pageConfig text, not from the whole page.
                PageImages = GetPageImages(pageConfig);

            }




            #endregion

            #region Dom

            #region 价格
            //<span class="p-price"><span>￥</span><span>358.00</span></span>
            string geshi_1 = "<span class=\"p-price\"><span>", geshi_2 = "</span>";
            // Only the currency unit is read from the page price. The numeric value stays as the
            // constructor or DealDom set it, and becomes "0" when empty.
            if (Page.ContainsAll(geshi_1, geshi_2))
            {
                var price = Page.Mid(geshi_1, geshi_2);
                Unit = SingletonOtherObject<Cls_DefaultProperty>.Instance.GetUnit(price);
            }
            if (string.IsNullOrEmpty(PriceValue))
                PriceValue = "0";
            #endregion
            //< div class="name goods-name">
            string shopNameDiv = "<div class=\"name\">", shopMtDiv = "<div class=\"mt\">";
            Sy.String shopBlock = "";
            // The shop block is taken from the name div if present, otherwise from the mt div; the
            // shop name is its first title attribute.
            if (Page.Contains(shopNameDiv))
            {
                shopBlock = Page.Mid(shopNameDiv, "</div>"); ;
            }
            else if (Page.Contains(shopMtDiv))
            {
                shopBlock = Page.Mid(shopMtDiv, "</div>");
            }
            var shopnametemp = "title=\"";
            if (shopBlock.Contains(shopnametemp))
            {
                Shopname = shopBlock.Mid(shopnametemp, "\"");
            }

            //< ul class="p-parameter-list">
            Sketch = "";
            string parameterStart = "=\"parameter2";
            Dictionary<string, string> descriptionKv = new Dictionary<string, string>();
            // Each <li> between the parameter2 attribute and </ul> is split at the full-width
            // colon. A value that still contains tags is cut to the text between its first > and
            // <, and when a key repeats, the first occurrence wins.
            if (html.Contains(parameterStart))
            {
                Sy.String parameterBlock = Page.Mid(parameterStart, "</ul>");
                var baseinfo = "<li";
                if (parameterBlock.Contains(baseinfo))
                {
                    List<Sy.String> items = parameterBlock.Split(baseinfo).ToList();
                    foreach (var parameterItem in items)
                    {
                        string left = ">", right = "</li>";
                        if (parameterItem.ContainsAll(left, right))
                        {
                            var tempkv = parameterItem.Mid(left, right);
                            if (tempkv.Contains("："))
                            {
                                string k = tempkv.Split("：")[0];
                                Sy.String v = tempkv.Split("：")[1];
                                if (v.Contains(">") && v.Contains("<"))
                                    v = v.Mid(">", "<");
                                if (!descriptionKv.Keys.Contains(k))
                                {
                                    descriptionKv.Add(k, v);
                                }
                            }
                        }
                    }
                }
            }

            #endregion


            #region 返回SKU列表

            // One VariantAttr is built per distinct value combination, each given the PID, the
            // shared Attributes, the images and the formatted Price. CalcID then runs on each
            // against Attributes. With no combinations, Products becomes null.
            if (Skus != null && Skus.Count > 0)
            {
                List<VariantAttr> variantAttrs = new List<VariantAttr>();
                foreach (var item in Skus)
                {
                    variantAttrs.Add(new VariantAttr(PID, item.Key, Attributes, PageImages, Price));
                }
                Products = variantAttrs;
                Products.ForEach(Product => Product.CalcID(Attributes));
            }
            else
            {
                Products = null;
            }
            // Description_Kv is replaced on every parse, leaving an empty dictionary when no
            // parameters were found.
            Description_Kv = descriptionKv;

            // Keywords are taken from the raw HTML by the shared common helper.
            Keyword = VELVERO.Imp_Common.Instance.GetKeywordsFromHtmlPage(html);

            #endregion

            #region 零时

            string crumbStart = "<div class=\"crumb fl clearfix\">", crumbEnd = "<div class=\"contact fr clearfix\">";
            // The breadcrumb lies between the crumb div and the contact div, and its segments are
            // separated by the sep div containing &gt;.
            if (Page.ContainsAll(crumbStart, crumbEnd))
            {
                Sy.String categoryTemp = Page.Mid(crumbStart, crumbEnd);
                //< a style="color:#666;" href="//jiadian.jd.com/" clstag="pageclick|keycount|details_201711221|12">家用电器</div>   
                var cateGeShi = "<div class=\"item sep\">&gt;</div>";
                if (categoryTemp.Contains(cateGeShi))
                {
                    // Breadcrumb segments are joined with ">" into CategoryDetail, and Category
                    // ends as the last segment. CategoryDetail starts afresh, so a page read
                    // again gives the path once.
                    Sy.String[] categoryList = categoryTemp.Split(cateGeShi);
                    CategoryDetail = "";
                    foreach (var item in categoryList)
                    {
                        var geshi1 = "<a href=";
                        var geshi2 = "</a>";
                        if (item.ContainsAll(geshi1, geshi2))
                        {
                            // Each segment's text is the part between <a href= and </a>, cut after
                            // the tag's first >, which leaves the link text.
                            Sy.String segment = item.Mid(geshi1, geshi2);
                            string tagEnd = ">";

                            if (segment.Contains(tagEnd))
                            {
                                segment = segment.After(tagEnd);
                            }

                            if (CategoryDetail != null && CategoryDetail.Length > 0)
                                CategoryDetail += ">";
                            CategoryDetail += segment;
                            Category = segment;
                        }
                    }
                }
            }
            #endregion
            // The backing field is set directly so the setter's per-property Edt does not run; the
            // Edt() call that follows is made once for the whole object.
            _CollectTime = DataTimeFormat.Default();
            Edt();
        }

        private List<string> GetPageImages(Sy.String html)
        {
            // Returns null when the script has no imageList. Otherwise each comma-separated entry
            // before "]," is unquoted, trimmed and given a fixed image-host prefix, so two quoted
            // paths become two full image URLs.
            string imageListStart = "imageList: [";
            if (html.Contains(imageListStart))
            {
                string imageListText = html.Mid(imageListStart, "],");

                var images = new List<string>();
                if (!imageListText.Contains(",")) images.Add(imageListText.Replace("\"", "").Trim());
                images = imageListText.Split(',').ToList();

                for (int i = 0; i < images.Count; i++)
                {
                    images[i] = "https://img10.360buyimg.com/n5/s1000x1000_" + images[i].Replace("\"", "").Trim();// originl image
                }
                return images;
            }
            return null;
        }

        /// <summary>
        /// 处理通过文件导入的
        /// </summary>
        /// <param name="Page"></param>
        /// <param name="UILog"></param>
        public void DealDom(string Page, Action<string> UILog = null)
        {
            Sy.String data = Page;
            //<span class="p-price"><span>￥</span><span class="price J-p-10028607316314">358.00</span></span>
            string geshi_1 = "</span><span class=\"price";
            // In file-import markup the price sits in a span with a price class. The value is the
            // text between the first > and < after that marker, giving "358.00" in the sample
            // above.
            if (data.Contains(geshi_1))
            {
                data = data.Mid(geshi_1, "/span>");
                PriceValue = data.Mid(">", "<");
            }
        }

        public void Deal(string Page, string DomPage, Action<string> UILog = null)
        {
            // DealDom runs first so its PriceValue is in place before Deal applies the "0" default
            // and calls Edt().
            DealDom(DomPage);
            Deal(Page);
        }
    }
}
