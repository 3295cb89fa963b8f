/*
 * Parses AliExpress page HTML by string slicing rather than a DOM. DetailSlover finds the script
 * object that opens with the Key marker and takes the JSON after its "data:" entry. It
 * deserializes that JSON into ProductJson and maps its modules onto a Product: price, attributes,
 * images, SKU variants and the spec table. GetProductsFromListPage splits list-page HTML on the
 * same marker and reads one item per `{"discount":` record. Api derives from SingletonObject<Api>
 * and holds no mutable state, so both methods depend only on their arguments.
 */
using Inf_Collecting;
using Sy;
using Sy.Data;
using Sy.Text;
using System;
using System.Collections.Generic;
using System.Linq;
using Attribute = Inf_Collecting.Attribute;


namespace Imp_AliExpress
{
    public class Api : SingletonObject<Api>, Inf_AliExpress.IApi
    {
        public string Key { get => "window.runParams = {"; }
        /// <summary>
        /// Returns null when either marker pair is missing or the JSON does not deserialize, and
        /// writes the page to a debug file first. Returns a placeholder "Page Not Found" product
        /// when the data has no titleModule.
        /// </summary>
        public Inf_AliExpress.INF_Product DetailSlover(string html)
        {
            string Key = this.Key;
            string KeyEnd = "};";

            Sy.String Html = html;

            // Both markers are checked on the raw page before Mid is called. A page without them,
            // such as an error or captcha page, is dumped under the "AliExpress:GetDetail" label.
            if (!html.Contains(Key) || !html.Contains(KeyEnd))
            {
                Debug.PrintHtmltoFile("AliExpress:GetDetail", html, "");

                return null;
            }

            // Narrows the search to the runParams object, so the "data:" lookup below cannot match
            // text elsewhere in the page.
            var subHtml = Html.Mid(Key, KeyEnd);

            var KeyJson = "data:";
            var KeyJsonEnd = "},";

            if (!subHtml.Contains(KeyJson) || !subHtml.Contains(KeyJsonEnd))
            {
                Debug.PrintHtmltoFile("AliExpress:GetDetail", html, "");

                return null;
            }

            // Keeps the text after the first "data:" up to the last "}," (Before cuts at the last
            // occurrence, so nested objects stay whole), then puts back the closing brace.
            string jsonHtml = (string)subHtml.Split(new string[] { KeyJson }, StringSplitOptions.None)[1].Before(KeyJsonEnd) + "}";

            // A null result counts as failure. In that case only the cut-out JSON is dumped, not
            // the whole page, so the bad fragment can be inspected directly.
            var data = JsonObject.DeserializeSafety<ProductJson>(jsonHtml);

            if (data == null)
            {
                Debug.PrintHtmltoFile("AliExpress:GetDetail_JsonToClass_Error", jsonHtml, "");

                return null;
            }

            if (data.titleModule != null)
            {
                var title = data.titleModule.subject;
                // productId is a long in the JSON. Its string form becomes the product PID and is
                // also handed to every variant built below.
                var pid = data.commonModule.productId.ToString();

                var price = Mod_Global.NotFound;
                UnitEnum unit = UnitEnum.Unknow;
                var priceModule = data.priceModule;
                if (priceModule != null)
                {
                    // The activity price wins over the regular one; when neither is present the
                    // price stays NotFound and the unit Unknow.
                    ProductJson.Amount amount = priceModule.maxActivityAmount ?? priceModule.maxAmount;
                    if (amount != null)
                    {
                        price = amount.value.ToString();
                        unit = Cls_DefaultProperty.Instance.GetUnit(amount.currency);
                    }
                }
                // Nothing on the page fills the sketch, so it always stays NotFound.
                string sketch = Mod_Global.NotFound;

                var shopName = data.storeModule?.storeName;

                List<Attribute> attributes = null;

                // The gallery comes from imageModule when present. Otherwise it falls back to the
                // SKU value images collected in the loop below.
                List<string> PageImages = data.imageModule?.imagePathList;

                List<Inf_Collecting.VariantAttr> variants = null;

                var skuModule = data.skuModule;
                if (skuModule != null)
                {
                    List<ProductJson.SkuModule.ProductSKUPropertyListItem> propertyList = skuModule.productSKUPropertyList;
                    if (propertyList != null)
                    {
                        // Each attribute's index is attributes.Count at the moment it is added.
                        // Indexes therefore stay 0, 1, 2… even when a property is skipped.
                        attributes = new List<Attribute>();
                        List<string> imgs = new List<string>();

                        foreach (var property in propertyList)
                        {
                            var name = property.skuPropertyName;
                            // order is an int, so its string is never empty. Only the name check
                            // below can reject a property.
                            var order = property.order.ToString();
                            List<string> values = new List<string>();
                            // Images from every property's values go into one shared imgs list;
                            // they are not kept per property.
                            foreach (ProductJson.SkuModule.ProductSKUPropertyListItem.SkuPropertyValuesItem value in property.skuPropertyValues)
                            {
                                values.Add(value.propertyValueDisplayName);
                                if (value.skuPropertyImagePath != null)
                                    imgs.Add(value.skuPropertyImagePath);
                            }
                            // A property with an empty name or no values gets no Attribute, but it
                            // still counts in propertyList. The variant code below indexes
                            // propertyList, not attributes.
                            if (!string.IsNullOrEmpty(name) && !string.IsNullOrEmpty(order))
                            {
                                if (values.Count > 0)
                                {
                                    attributes.Add(new Attribute(attributes.Count, name, order, values.ToArray()));
                                }
                            }
                        }
                        // Only takes effect when imageModule gave no list; a null gallery is
                        // replaced by the SKU images.
                        PageImages = PageImages ?? imgs;
                    }
                    List<ProductJson.SkuModule.SkuPriceListItem> priceList = skuModule.skuPriceList;
                    if (priceList != null)
                    {
                        variants = new List<VariantAttr>();
                        foreach (ProductJson.SkuModule.SkuPriceListItem sku in priceList)
                        {
                            // skuPropIds holds comma-separated value ids, one per property in list
                            // order. For example, "14,29" resolves to
                            // propertyList[0].AttrValues[14] and propertyList[1].AttrValues[29].
                            string propIds = sku.skuPropIds;
                            // Same rule as the headline price: the activity amount wins. With
                            // neither amount present, the SKU price is NotFound.
                            ProductJson.Amount amount = sku.skuVal.skuActivityAmount ?? sku.skuVal.skuAmount;
                            string skuPrice = amount?.value.ToString() ?? Mod_Global.NotFound;
                            char CharAttr = ',';
                            // SKUs with an empty id string, or with a different number of ids than
                            // properties, produce no variant.
                            if (propIds.Length > 0)
                            {

                                string[] propIdArr = propIds.Split(CharAttr);
                                if (propIdArr.Length == propertyList.Count)
                                {
                                    List<string> attrValues = new List<string>();
                                    // Convert.ToBoolean on a null or zero count gives false, so
                                    // defImg is the first gallery image or "" when the gallery is
                                    // missing or empty.
                                    string defImg = Convert.ToBoolean(PageImages?.Count) ? PageImages[0] : "";
                                    List<string> variantImages = new List<string>();
                                    for (int i = 0; i < propIdArr.Length; i++)
                                    {
                                        var attrValueId = propIdArr[i];

                                        // long.Parse throws on a non-numeric id. The dictionary
                                        // indexer throws when the id is not among that property's
                                        // values.
                                        var AttrValueItem = propertyList[i].AttrValues[long.Parse(attrValueId)];

                                        attrValues.Add(AttrValueItem.propertyValueDisplayName);
                                        if (AttrValueItem.skuPropertyImagePath != null)
                                            variantImages.Add(AttrValueItem.skuPropertyImagePath);
                                    }
                                    // A variant shows the images of its own selected values. It
                                    // falls back to one default image, possibly "", when none of
                                    // them has an image.
                                    variants.Add(new VariantAttr(pid, attrValues, attributes,
                                        variantImages.Count > 0 ? variantImages : new List<string>() { defImg }, skuPrice));
                                }
                            }
                        }
                    }
                }

                Dictionary<string, string> description = null;
                // The first value seen for each spec name is kept, and later duplicates are
                // dropped so Add cannot throw.
                if (data.specsModule != null && data.specsModule.props != null)
                {
                    description = new Dictionary<string, string>();
                    foreach (var prop in data.specsModule.props)
                    {
                        if (!description.ContainsKey(prop.AttrName))
                            description.Add(prop.AttrName, prop.attrValue);
                    }
                }

                var descriptiontext = "";
                if (data.pageModule != null)
                {
                    // A missing page module or description becomes "" rather than null.
                    descriptiontext = data.pageModule.description ?? "";
                }
                return new Product(shopName, title, pid, price, attributes, unit, sketch, PageImages, variants, description, descriptiontext);
            }
            else
            {
                return new Product("", "Page Not Found", "", "", null, UnitEnum.Unknow, "", null, null, null, "");
            }
        }

        /// <summary>
        /// Returns null when the marker is absent; otherwise it returns a list that may be empty.
        /// Only the first marker segment that contains item records is parsed, because the loop
        /// breaks after it.
        /// </summary>
        public List<Inf_AliExpress.INF_DetailSimple> GetProductsFromListPage(string HTML, string DomHtml)
        {
            string Key = this.Key;
            if (!HTML.Contains(Key))
            {
                return null;
            }

            var Datas = new List<Inf_AliExpress.INF_DetailSimple>();
            // The text passes through Encode.RemoveEscape_HTML before splitting, so the quoted key
            // patterns below are matched against its result.
            Sy.String Html = Encode.RemoveEscape_HTML(HTML);
            Sy.String[] spliterJsonbefores = Html.Split(Key, StringSplitOptions.None);

            for (var i = 0; i < spliterJsonbefores.Length; i++)
            {
                var currHtml = spliterJsonbefores[i];
                string spliterJsonFirst = "{\"discount\":";

                if (currHtml.Contains(spliterJsonFirst))
                {
                    // Piece 0 is the text before the first record, so j starts at 1 and each later
                    // piece is one item.
                    List<Sy.String> stringLists = currHtml.Split(spliterJsonFirst, StringSplitOptions.None).ToList();

                    for (var j = 1; j < stringLists.Count; j++)
                    {
                        Sy.String ProPage = stringLists[j];
                        // Each value runs from its key to the next delimiter. Quoted strings end
                        // at a quote, and productId is unquoted so it ends at the comma:
                        // `"productId":123,` gives "123".
                        var aItemUrl = GetValue(ProPage, "\"productDetailUrl\":\"", "\"");
                        var aItemTitle = GetValue(ProPage, "\"title\":\"", "\"");
                        var aProductId = GetValue(ProPage, "\"productId\":", ",");
                        var aStoreName = GetValue(ProPage, "\"storeName\":\"", "\"");

                        // An item missing any of the four fields is skipped rather than added
                        // half-filled.
                        if (!string.IsNullOrEmpty(aItemUrl) && !string.IsNullOrEmpty(aItemTitle) && !string.IsNullOrEmpty(aProductId)
                            && !string.IsNullOrEmpty(aStoreName))
                        {
                            if (!aItemUrl.Contains("https:")) aItemUrl = "https:" + aItemUrl;
                            Datas.Add(new DetailSimple(aItemTitle, aProductId, aStoreName, aItemUrl));
                        }
                    }
                    break;
                }
            }
            return Datas;
        }
        /// <summary>
        /// Returns null when the start key is absent, which the caller's IsNullOrEmpty check then
        /// filters out. Only the start key is tested before Mid is called.
        /// </summary>
        private string GetValue(Sy.String ProPage, string SpliterParaS, string SpliterParaE)
        {
            if (ProPage.Contains(SpliterParaS))
            {
                return ProPage.Mid(SpliterParaS, SpliterParaE);
            }
            return null;
        }

    }
}
