/*
 * Describes an Amazon feed document as a tree of plain classes for XmlSerializer. An
 * AmazonEnvelope holds a header, a message type and a list of Message entries. Each Message holds
 * part objects for products, inventory, prices, images, relationships or order fulfillment.
 * Element names come from the property names, not from the Cls_ class names. Nearly every leaf
 * value is a string written out verbatim, so numbers, quantities and dates must already be in the
 * schema's text form before they are assigned.
 */
using System.Collections.Generic;
using System.Xml.Serialization;
using VELVERO;

namespace Imp_Amazon
{
    /// <summary>
    /// A feed: the envelope of the Amazon feed schema (amzn-envelope.xsd). XmlSerializer writes the
    /// members in declaration order, which is the order of the schema, and leaves null members out.
    /// </summary>
    public class AmazonEnvelope : XmlObject
    {
        /// <summary>
        /// Written as a Header element whose DocumentVersion and MerchantIdentifier children follow
        /// the order declared in Cls_Header.
        /// </summary>
        public Cls_Header Header { get; set; }
        /// <summary>
        /// Product, Inventory, Price, ProductImage, Relationship or OrderFulfillment.
        /// </summary>
        public string MessageType { get; set; }
        public string PurgeAndReplace { get; set; }
        /// <summary>
        /// Without XmlElement, the list would get a wrapper Message element around item elements.
        /// With it, each entry becomes its own Message element directly under the envelope, so
        /// three entries give three sibling Message elements.
        /// </summary>
        [XmlElement("Message")]
        public List<Message> Message { get; set; }

        public partial class Cls_Header
        {
            public string DocumentVersion { get; set; }
            public string MerchantIdentifier { get; set; }
        }
    }

    /// <summary>
    /// One message of a feed; exactly one of its parts is set, the one the envelope's MessageType
    /// names.
    /// </summary>
    public class Message
    {
        public string MessageID { get; set; }
        /// <summary>
        /// Update, Delete or PartialUpdate.
        /// </summary>
        public string OperationType { get; set; }
        public Cls_Product Product { get; set; }
        public Cls_Inventory Inventory { get; set; }
        public Cls_Price Price { get; set; }
        public Cls_ProductImage ProductImage { get; set; }
        public Cls_Relationship Relationship { get; set; }
        public Cls_OrderFulfillment OrderFulfillment { get; set; }

        public partial class Cls_Product
        {
            public string SKU { get; set; }
            /// <summary>
            /// Written as a StandardProductID element with Type first and Value second, matching
            /// the property order in Cls_StandardProductID.
            /// </summary>
            public Cls_StandardProductID StandardProductID { get; set; }
            public string ProductTaxCode { get; set; }
            public Cls_DescriptionData DescriptionData { get; set; }
            public Cls_ProductData ProductData { get; set; }

            public partial class Cls_StandardProductID
            {
                /// <summary>
                /// UPC or EAN.
                /// </summary>
                public string Type { get; set; }
                public string Value { get; set; }
            }

            public partial class Cls_DescriptionData
            {
                public string Title { get; set; }
                public string Brand { get; set; }
                public string Description { get; set; }
                /// <summary>
                /// Each string becomes its own BulletPoint element, in list order; for example,
                /// three strings give three sibling BulletPoint elements and no wrapper.
                /// </summary>
                [XmlElement("BulletPoint")]
                public List<string> BulletPoint { get; set; }
                public string Manufacturer { get; set; }
                public string MfrPartNumber { get; set; }
                /// <summary>
                /// Repeated like BulletPoint: one SearchTerms element per list entry, written in
                /// list order.
                /// </summary>
                [XmlElement("SearchTerms")]
                public List<string> SearchTerms { get; set; }
                public string RecommendedBrowseNode { get; set; }
            }

            /// <summary>
            /// Written as &lt;ProductData&gt; with these children; the category group element and the
            /// product type element are put around them afterwards, by text (Imp_Mws.GetXml).
            /// </summary>
            public partial class Cls_ProductData
            {
                public Cls_ProductType ProductType { get; set; }
                /// <summary>
                /// Parentage and VariationTheme also exist inside ProductType.VariationData; each
                /// copy is written only at the level where it is set.
                /// </summary>
                public string Parentage { get; set; }
                public string VariationTheme { get; set; }
                public string CustomerPackageType { get; set; }

                public partial class Cls_ProductType
                {
                    public Cls_VariationData VariationData { get; set; }
                    public Cls_ClassificationData ClassificationData { get; set; }
                    public Cls_ColorSpecification ColorSpecification { get; set; }

                    public partial class Cls_VariationData
                    {
                        /// <summary>
                        /// These properties are nested under ProductType rather than directly under
                        /// ProductData, so they produce different element paths from the same-named
                        /// ProductData properties.
                        /// </summary>
                        public string Parentage { get; set; }
                        public string VariationTheme { get; set; }
                        public string Color { get; set; }
                        public string Size { get; set; }
                        public string Wattage { get; set; }
                        public string StyleName { get; set; }
                        public string MetalType { get; set; }
                    }

                    public partial class Cls_ClassificationData
                    {
                        public string ClothingType { get; set; }
                    }

                    public partial class Cls_ColorSpecification
                    {
                        public string Color { get; set; }
                        public string ColorMap { get; set; }
                    }
                }
            }
        }

        public partial class Cls_Inventory
        {
            public string SKU { get; set; }
            /// <summary>
            /// Held as text and written exactly as given, so a count must be formatted as a plain
            /// integer string before assignment.
            /// </summary>
            public string Quantity { get; set; }
            /// <summary>
            /// Handling time in days.
            /// </summary>
            public string FulfillmentLatency { get; set; }
        }

        public partial class Cls_Price
        {
            public string SKU { get; set; }
            /// <summary>
            /// Uses Cls_StandardPrice, so the currency goes into an attribute and the amount
            /// becomes the element's text instead of a child element.
            /// </summary>
            public Cls_StandardPrice StandardPrice { get; set; }
        }

        public partial class Cls_ProductImage
        {
            public string SKU { get; set; }
            public ImageType ImageType { get; set; }
            public string ImageLocation { get; set; }
        }

        public partial class Cls_Relationship
        {
            public string ParentSKU { get; set; }
            /// <summary>
            /// Each Relation becomes its own Relation element under Relationship; for example, two
            /// child SKUs give two sibling Relation elements.
            /// </summary>
            [XmlElement("Relation")]
            public List<Relation> Relation { get; set; }
        }

        public partial class Cls_OrderFulfillment
        {
            public string AmazonOrderID { get; set; }
            /// <summary>
            /// Written verbatim, so the date must already be in the text format the feed expects.
            /// </summary>
            public string FulfillmentDate { get; set; }
            public Cls_FulfillmentData FulfillmentData { get; set; }
            public Cls_Item Item { get; set; }

            public partial class Cls_FulfillmentData
            {
                public string CarrierName { get; set; }
                public string ShippingMethod { get; set; }
                public string ShipperTrackingNumber { get; set; }
            }

            public partial class Cls_Item
            {
                public string AmazonOrderItemCode { get; set; }
                public string Quantity { get; set; }
            }
        }
    }

    /// <summary>
    /// A price with its currency: &lt;StandardPrice currency="USD"&gt;12.99&lt;/StandardPrice&gt;.
    /// </summary>
    public class Cls_StandardPrice
    {
        /// <summary>
        /// Becomes the currency attribute of StandardPrice; a null value leaves the attribute out.
        /// </summary>
        [XmlAttribute("currency")]
        public string currency { get; set; }
        /// <summary>
        /// XmlText makes this value the element's inner text, so 12.99 appears between the
        /// StandardPrice tags rather than in a child element.
        /// </summary>
        [XmlText]
        public string PriceValue { get; set; }
    }

    /// <summary>
    /// One child of a variation relationship; Type is Variation.
    /// </summary>
    public class Relation
    {
        public string SKU { get; set; }
        public string Type { get; set; }
    }
}
