/*
 * Deserialization target for the "data" object that Api cuts out of the page's runParams script.
 * Each JSON module maps to a nested class, and property names follow the JSON keys. Api reads the
 * title, common, price, store, image, sku, specs and page modules. Any module can come back null
 * when its key is absent, which is why Api null-checks most of them before use.
 */
using System.Collections.Generic;

namespace Imp_AliExpress
{
    class ProductJson : Sy.Data.JsonObject<ProductJson>
    {
        public TitleModule titleModule { get; set; }
        public SpecsModule specsModule { get; set; }
        public SkuModule skuModule { get; set; }
        public CommonModule commonModule { get; set; }
        public CrossLinkModule crossLinkModule { get; set; }
        public ImageModule imageModule { get; set; }
        public PageModule pageModule { get; set; }
        public PriceModule priceModule { get; set; }
        public CouponModule couponModule { get; set; }
        public StoreModule storeModule { get; set; }
        public class TitleModule
        {
            public string subject { get; set; }
        }

        public class SpecsModule
        {
            public List<PropsItem> props { get; set; }
            public class PropsItem
            {
                /// <summary>
                /// Used as the key of the product's description dictionary. When two props share a
                /// name, Api keeps the first.
                /// </summary>
                public string AttrName { get; set; }
                public int attrNameId { get; set; }
                public string attrValue { get; set; }
                public string attrValueId { get; set; }
            }
        }

        public class SkuModule
        {
            public List<ProductSKUPropertyListItem> productSKUPropertyList { get; set; }
            public List<SkuPriceListItem> skuPriceList { get; set; }

            /// <summary>
            /// One selectable dimension of a product, such as a colour or size, with the values a
            /// buyer can pick.
            /// </summary>
            public class ProductSKUPropertyListItem
            {
                public int order { get; set; }
                public string skuPropertyName { get; set; }
                public List<SkuPropertyValuesItem> skuPropertyValues { get; set; }
                /// <summary>
                /// Lazily builds a map from propertyValueIdLong to its value item on first read,
                /// then caches it. Later changes to skuPropertyValues are not reflected. A null
                /// value list yields an empty map, and two values with the same id make Add throw.
                /// Api uses it to resolve the ids in skuPropIds.
                /// </summary>
                public Dictionary<long, SkuPropertyValuesItem> AttrValues
                {
                    get
                    {
                        if (_attrValues == null)
                        {
                            _attrValues = new Dictionary<long, SkuPropertyValuesItem>();
                            if (skuPropertyValues != null)
                            {
                                foreach (var value in skuPropertyValues)
                                {
                                    _attrValues.Add(value.propertyValueIdLong, value);
                                }
                            }
                        }
                        return _attrValues;
                    }
                }
                /// <summary>
                /// Cache behind AttrValues; it stays null until the first read.
                /// </summary>
                Dictionary<long, SkuPropertyValuesItem> _attrValues;
                public class SkuPropertyValuesItem
                {
                    public string propertyValueDisplayName { get; set; }
                    public int propertyValueId { get; set; }
                    public long propertyValueIdLong { get; set; }
                    public string propertyValueName { get; set; }
                    /// <summary>
                    /// Image of this value, or null when it has none. Api collects non-null paths
                    /// as gallery fallback and variant images.
                    /// </summary>
                    public string skuPropertyImagePath { get; set; }
                }
            }

            public class SkuPriceListItem
            {
                public string skuAttr { get; set; }
                /// <summary>
                /// Comma-separated value ids, one per entry of productSKUPropertyList in that
                /// list's order.
                /// </summary>
                public string skuPropIds { get; set; }
                public SkuVal skuVal { get; set; }
                public class SkuVal
                {
                    public List<object> optionalWarrantyPrice { get; set; }
                    /// <summary>
                    /// Preferred by Api over skuAmount whenever it is non-null.
                    /// </summary>
                    public Amount skuActivityAmount { get; set; }
                    public Amount skuAmount { get; set; }
                }
            }
        }


        public class CommonModule
        {
            public string currencyCode { get; set; }
            /// <summary>
            /// A long, so large ids fit. Api turns it into the PID string.
            /// </summary>
            public long productId { get; set; }
            public int sellerAdminSeq { get; set; }
            public string tradeCurrencyCode { get; set; }
            public string userCountryCode { get; set; }
            public string userCountryName { get; set; }
        }

        public class CrossLinkModule
        {
            public List<BreadCrumbPathListItem> breadCrumbPathList { get; set; }
            public List<CrossLinkGroupListItem> crossLinkGroupList { get; set; }
            public class BreadCrumbPathListItem
            {
                public string name { get; set; }
                public string remark { get; set; }
                public string target { get; set; }
                public string url { get; set; }
            }
            public class CrossLinkGroupListItem
            {
                public string channel { get; set; }
                public List<CrossLinkListItem> crossLinkList { get; set; }
                public class CrossLinkListItem
                {
                    public string displayName { get; set; }
                    public string name { get; set; }
                    public string url { get; set; }
                }
            }
        }

        public class ImageModule
        {
            public List<string> imagePathList { get; set; }
            public string name { get; set; }
            public List<string> summImagePathList { get; set; }
        }

        public class PageModule
        {
            public string mSiteUrl { get; set; }
            public string description { get; set; }
            public List<MultiLanguageUrlListItem> multiLanguageUrlList { get; set; }
            public string title { get; set; }

            public class MultiLanguageUrlListItem
            {
                public string language { get; set; }
                public string languageUrl { get; set; }
            }
        }

        /// <summary>
        /// Api takes maxActivityAmount first, then maxAmount, as the headline price. The min
        /// amounts are deserialized alongside.
        /// </summary>
        public class PriceModule
        {
            public Amount maxActivityAmount { get; set; }
            public Amount maxAmount { get; set; }
            public Amount minActivityAmount { get; set; }
            public Amount minAmount { get; set; }
        }

        public class Amount
        {
            /// <summary>
            /// Passed to Cls_DefaultProperty.GetUnit to choose the product's UnitEnum.
            /// </summary>
            public string currency { get; set; }
            public string formatedAmount { get; set; }
            /// <summary>
            /// Api formats this double with ToString(), so the text follows the current culture's
            /// number format.
            /// </summary>
            public double value { get; set; }
        }

        public class CouponModule
        {
            public List<FixedDiscountLevelList> fixedDiscountLevelList { get; set; }

            public class FixedDiscountLevelList
            {
                public string discountAmount { get; set; }
            }
        }

        public class StoreModule
        {
            /// <summary>
            /// Becomes the product's ShopName, or null when the store module is missing.
            /// </summary>
            public string storeName { get; set; }
        }
    }
}
