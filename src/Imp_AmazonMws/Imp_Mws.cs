using Inf_Collecting;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using VELVERO;
using Inf_Amazon;
using Sy.Data;
using Mod_GlobalVariables;
using System.Linq;
using System.IO;
using System.Xml;
using System.Xml.Serialization;
using Sy;
namespace Imp_Amazon
{
    public class Imp_Mws : SingletonObject<Imp_Mws>, INF_Mws
    {
        /// <summary>
        /// SKU of the top-level product, written by GetProInfo once the product message has been
        /// built and then read into the report and the relationship feed; Upload reads it only
        /// after GetProInfo succeeds, so a value left from an earlier call is never reported.
        /// </summary>
        string ParentSku = "";
        /// <summary>
        /// SKUs of the child products in the order they were added to the child feed; GetChildInfo
        /// appends one per child, and a non-empty list is what makes GetProRelationShip produce a
        /// relationship feed.
        /// </summary>
        List<string> ChildrenSku = new List<string>();
        public Imp_Mws()
        {
        }

        #region 上传

        /// <summary>
        /// Runs the feeds in a fixed order, each through MWS.Upload with its own feed type: parent
        /// product, child products (only when Up.Product.Products is non-empty), inventory, price,
        /// images and relationship (only when child SKUs were collected). Each step records a
        /// Session with its feed id and 0 on failure or a nonzero value on success; the nonzero
        /// values add up to 100 on both paths, 30+30+10+10+10+10 with children and 60+10+10+20
        /// without. Any failure writes the report, logs and returns a step-specific Result, so
        /// later feeds are never sent.
        /// </summary>
        public INF_Mws.Result Upload(UploadParameter Up)
        {
            // Reset before GetChildInfo appends to it; without this a second call on the same
            // instance would carry the previous product's child SKUs into the report and the
            // relationship feed.
            ChildrenSku = new List<string>();
            // ProductData is the name of the type's parent and ProductType the type's own name;
            // both are used as XML element names by GetXml and select the category branches in
            // GetProData and UploadPro.
            string ProductData = Up.ProductType.Parent.Name;
            string ProductType = Up.ProductType.Name;
            #region 上传商品基本信息
            //上传商品基本信息
            AmazonEnvelope ProBasic = GetProInfo(Up, ProductData, ProductType);
            // Null means UploadPro rejected the input (a code whose type is NullType, too long a
            // title or description, empty brand or manufacturer, bad bullet points or search
            // terms); the reason was already logged and no report is written for this case.
            if (ProBasic == null)
            {
                return INF_Mws.Result.UploadBasicProFaile;
            }
            #endregion
            Report UploadReport = new Report()
            {
                Title = Up.Product.Name,
                Price = Up.Product.Price.ToString(),
                ParentSku = ParentSku
            };
            INF_ShopInfo Shop = Up.Shop;
            // One shop object, built from the shop's seller id, token and marketplace keys, serves
            // every feed in this call.
            Imp_ShopInfo shop = new Imp_ShopInfo(Shop.MarketPlace, Shop.SellerID, Shop.MwsAuthToken, Shop.MarketPlace.AwsAccessKey, Shop.MarketPlace.SecretKey);
            UploadReport.shop = shop;
            UploadReport.Time = DateTime.Now;
            // GetXml, not GetOtherXml, is needed here because the product feed must have its
            // category and type wrapper elements inserted into the serialized text.
            string xml = GetXml(ProBasic, ProductData, ProductType);
            #region 发送主商品信息
            //发送主商品信息
            INF_Mws.Result Result = MWS.Upload(xml, "_POST_PRODUCT_DATA_", shop, out string _FeedSubmissionId);
            #endregion
            // MWS.Upload gives UploadBasicProFaile when the feed was not accepted, Successed
            // otherwise.
            if (Result.Equals(INF_Mws.Result.UploadBasicProFaile))
            {
                // A failed parent feed is reported as UploadParentFaile rather than the raw
                // result, with the returned feed id and 0 recorded for the parent step.
                UploadReport.Parent = new Session(_FeedSubmissionId, 0);
                UploadReport.result = INF_Mws.Result.UploadParentFaile;
                Up.Report(Sy.Data.JsonObject.Serialize(UploadReport));
                Up.Log(UploadReport.result.GetDescription() ?? "");
                return UploadReport.result;
            }
            else
            {
                Up.Log("上传主商品：Successed;FeedSubmissionId:" + _FeedSubmissionId);
            }
            #region 上传子商品
            //上传子商品
            if (Up.Product.Products.Count > 0)
            {
                // With children the parent step counts 30 and the child step another 30; without
                // children the parent step takes 60 alone. The report's result stays
                // Amazon正在提交产品文件 on every successful path, even when Successed is returned.
                UploadReport.Parent = new Session(_FeedSubmissionId, 30);
                UploadReport.result = INF_Mws.Result.Amazon正在提交产品文件;
                // Builds one Product message per child and appends each child SKU to ChildrenSku;
                // a child without a SKU is given Up.Product.NewSku inside UploadPro, which the
                // later inventory, price and image feeds then read from the same child object.
                AmazonEnvelope ChildInfo = GetChildInfo(Up, ProductData, ProductType);
                if (ChildInfo == null)
                {
                    // No child feed was sent, so the session has an empty id.
                    UploadReport.Childs = new Session("", 0);
                    UploadReport.result = INF_Mws.Result.UploadChildFaile;
                    Up.Report(Sy.Data.JsonObject.Serialize(UploadReport));
                    Up.Log(UploadReport.result.GetDescription() ?? "");
                    return UploadReport.result;
                }
                // The child envelope goes through the same GetXml rewriting as the parent, so each
                // child message gets the category and type wrappers too.
                string ChildXml = GetXml(ChildInfo, ProductData, ProductType);
                string _ChildFeedSubmissionId;
                INF_Mws.Result ChildResult;
                // Sent as a second _POST_PRODUCT_DATA_ submission after the parent feed, not
                // merged into it.
                ChildResult = MWS.Upload(ChildXml, "_POST_PRODUCT_DATA_", shop, out _ChildFeedSubmissionId);

                // When the child envelope was built, every child's SKU has been appended, so the
                // list holds one entry per child here.
                if (ChildrenSku != null && ChildrenSku.Count > 0)
                {
                    UploadReport.ChildsSku = ChildrenSku;
                }
                if (ChildResult.Equals(INF_Mws.Result.UploadBasicProFaile))
                {
                    UploadReport.Childs = new Session(_ChildFeedSubmissionId, 0);
                    UploadReport.result = INF_Mws.Result.UploadChildFaile;
                    Up.Report(Sy.Data.JsonObject.Serialize(UploadReport));
                    Up.Log(UploadReport.result.GetDescription() ?? "");
                    return UploadReport.result;
                }
                else
                {
                    // 30 for the child step, matching the parent's 30 on this path.
                    UploadReport.Childs = new Session(_ChildFeedSubmissionId, 30);
                    Up.Log("上传子商品：Successed;FeedSubmissionId:" + _ChildFeedSubmissionId);
                }
            }
            else
            {
                // No children: the parent step alone counts 60, the relationship step will be
                // skipped, and the images take the remaining 20.
                UploadReport.Parent = new Session(_FeedSubmissionId, 60);
                UploadReport.result = INF_Mws.Result.Amazon正在提交产品文件;
            }
            #endregion
            #region 上传价格库存等其他信息
            //上传价格库存等其他信息
            string InventoryXml = GetOtherXml(GetProInventory(Up));
            // The inventory feed holds one message per child, or one for the product when there
            // are no children; it must follow GetChildInfo because children's SKUs may only have
            // been assigned there.
            INF_Mws.Result InventoryResult = MWS.Upload(InventoryXml, "_POST_INVENTORY_AVAILABILITY_DATA_", shop, out string _InventoryId);
            if (InventoryResult.Equals(INF_Mws.Result.UploadBasicProFaile))
            {
                UploadReport.Inventory = new Session(_InventoryId, 0);
                UploadReport.result = INF_Mws.Result.OtherInfoInventoryFaile;
                Up.Report(Sy.Data.JsonObject.Serialize(UploadReport));
                Up.Log("上传库存：Failed");
                return INF_Mws.Result.OtherInfoInventoryFaile;
            }
            else
            {
                UploadReport.Inventory = new Session(_InventoryId, 10);
                Up.Log("上传库存：Successed;FeedSubmissionId:" + _InventoryId);
            }

            // Prices follow the same one-message-per-child or single-product layout as inventory,
            // using each child's own price when children exist.
            string PriceXml = GetOtherXml(GetProPrice(Up));
            INF_Mws.Result PriceResult = MWS.Upload(PriceXml, "_POST_PRODUCT_PRICING_DATA_", shop, out string _PriceId);
            if (PriceResult.Equals(INF_Mws.Result.UploadBasicProFaile))
            {
                UploadReport.UpPrice = new Session(_PriceId, 0);
                UploadReport.result = INF_Mws.Result.OtherInfoPriceFaile;
                Up.Report(Sy.Data.JsonObject.Serialize(UploadReport));
                Up.Log("上传价格：Failed");
                return INF_Mws.Result.OtherInfoPriceFaile;
            }
            else
            {
                UploadReport.UpPrice = new Session(_PriceId, 10);
                Up.Log("上传价格：Successed;FeedSubmissionId:" + _PriceId);
            }

            // GetProPic returns null when the product has no images, or when any child has none;
            // then no image feed is sent and the image step fails.
            AmazonEnvelope ProPic = GetProPic(Up);
            // Stays null when no image feed is sent, so the failure session then carries a null
            // id.
            string _PicId = null;
            INF_Mws.Result PicResult = ProPic == null ? INF_Mws.Result.UploadBasicProFaile
                : MWS.Upload(GetOtherXml(ProPic), "_POST_PRODUCT_IMAGE_DATA_", shop, out _PicId);
            if (PicResult.Equals(INF_Mws.Result.UploadBasicProFaile))
            {
                UploadReport.Pics = new Session(_PicId, 0);
                UploadReport.result = INF_Mws.Result.OtherInfoPicFaile;
                Up.Report(Sy.Data.JsonObject.Serialize(UploadReport));
                Up.Log("上传图片：Failed");
                return INF_Mws.Result.OtherInfoPicFaile;
            }
            //上传变体关系
            AmazonEnvelope RelationShip = GetProRelationShip(Up, ParentSku, ChildrenSku);
            // A null relationship envelope means ChildrenSku is empty, so the image step is the
            // last one: it takes 20, the report is written here, and Successed is returned.
            if (RelationShip == null)
            {
                UploadReport.Pics = new Session(_PicId, 20);
                Up.Log("上传图片：Successed;FeedSubmissionId:" + _PicId);
                Up.Report(Sy.Data.JsonObject.Serialize(UploadReport));
                return INF_Mws.Result.Successed;
            }
            else
            {
                // With children the image step counts 10 and the relationship step supplies the
                // last 10.
                UploadReport.Pics = new Session(_PicId, 10);
                Up.Log("上传图片：Successed;FeedSubmissionId:" + _PicId);
            }
            string RelationXml = GetOtherXml(RelationShip);
            // The relationship feed links the parent SKU to every collected child SKU in one
            // message.
            INF_Mws.Result RelationResult = MWS.Upload(RelationXml, "_POST_PRODUCT_RELATIONSHIP_DATA_", shop, out string _RelationId);
            if (RelationResult.Equals(INF_Mws.Result.UploadBasicProFaile))
            {
                UploadReport.Relation = new Session(_RelationId, 0);
                UploadReport.result = INF_Mws.Result.OtherInfoRelationFaile;
                Up.Report(Sy.Data.JsonObject.Serialize(UploadReport));
                Up.Log("上传变体：Failed");
                return INF_Mws.Result.OtherInfoRelationFaile;
            }
            else
            {
                UploadReport.Relation = new Session(_RelationId, 10);
                // On the children path this is the only Up.Report call, made after all six feeds
                // were accepted.
                Up.Report(Sy.Data.JsonObject.Serialize(UploadReport));
                Up.Log("上传变体：Successed;FeedSubmissionId:" + _RelationId);
            }
            // Returned although UploadReport.result still holds the in-progress value set earlier.
            return INF_Mws.Result.Successed;
            #endregion
        }

        /// <summary>
        /// Builds the Product envelope with a single message (MessageID 1) for the top-level
        /// product. Without children the message carries the product's own SKU and code and a
        /// "base-product" ProductData, which GetProData leaves empty; with children it is tagged
        /// "Parent", so UploadPro sends no standard product id, and its ProductData is built as
        /// "parent". Returns null, without setting ParentSku, when UploadPro rejects the input.
        /// </summary>
        private AmazonEnvelope GetProInfo(UploadParameter Up, string ProductData, string ProductType)
        {
            AmazonEnvelope Envelope = new AmazonEnvelope();
            Envelope.Header = new AmazonEnvelope.Cls_Header();
            Envelope.Header.DocumentVersion = "1.01";
            Envelope.Header.MerchantIdentifier = Up.Shop.SellerID;
            Envelope.MessageType = "Product";
            Envelope.PurgeAndReplace = "false";
            Envelope.Message = new List<Message>();
            int i = 1;
            if (Up.Product.Products.Count == 0)
            {
                Message UpMessage = UploadPro(Up, i, ProductData);
                if (UpMessage == null) return null;
                UpMessage.Product.ProductData = GetProData(Up, "base-product", ProductData, ProductType);
                Envelope.Message.Add(UpMessage);
                ParentSku = Up.Product.Skucode;
            }
            else
            {
                Message UpMessage = UploadPro(Up, i, ProductData, Parentag: "Parent");
                if (UpMessage == null) return null;
                UpMessage.Product.ProductData = GetProData(Up, "parent", ProductData, ProductType);
                Envelope.Message.Add(UpMessage);
                ParentSku = Up.Product.Skucode;
            }
            return Envelope;
        }

        /// <summary>
        /// Builds one Product message per child with MessageID counting from 1, each with the
        /// child's code and SKU and "child" variation data. If any child's message is rejected it
        /// returns null at once, leaving ChildrenSku holding only the SKUs of the children before
        /// it; Upload then returns without reading them.
        /// </summary>
        private AmazonEnvelope GetChildInfo(UploadParameter Up, string ProductData, string ProductType)
        {
            AmazonEnvelope Envelope = new AmazonEnvelope()
            {
                Header = new AmazonEnvelope.Cls_Header()
                {
                    DocumentVersion = "1.01",
                    MerchantIdentifier = Up.Shop.SellerID
                },
                MessageType = "Product",
                PurgeAndReplace = "false",
                Message = new List<Message>()
            };
            int i = 1;
            // The null and count checks give an envelope with no messages rather than null when
            // there are no children, though Upload calls this only when children exist.
            if (Up.Product.Products != null && Up.Product.Products.Count > 0)
            {
                foreach (IVaritantProduct child in Up.Product.Products)
                {
                    Message UpMessage = UploadPro(Up, i, ProductData, Parentag: "Child", AttrPro: child);
                    if (UpMessage == null)
                    {
                        return null;
                    }
                    UpMessage.Product.ProductData = GetProData(Up, "child", ProductData, ProductType, AttrPro: child);
                    Envelope.Message.Add(UpMessage);
                    // Appended after UploadPro, so a SKU just assigned from Up.Product.NewSku is
                    // the one recorded.
                    ChildrenSku.Add(child.Skucode);
                    i++;
                }
            }
            return Envelope;
        }

        /// <summary>
        /// 上传基本商品
        /// </summary> 
        private Message UploadPro(UploadParameter Up, int messageNo, string ProductData, string Parentag = "", IVaritantProduct AttrPro = null)
        {
            // Builds the Product message for one SKU and validates the shared product fields,
            // returning null after logging on the first problem. Parentag selects where SKU and
            // code come from: "" uses the product's own, "Parent" uses the product's SKU with no
            // code, and any other value uses the child AttrPro, which must then be non-null.
            Message UpMessage = new Message()
            {
                MessageID = messageNo.ToString(),
                OperationType = "Update",
                Product = new Message.Cls_Product()
            };
            // NullType with an empty code is allowed: StandardProductID is written only when a
            // code is present, and the parent message never has one.
            CodeType ProduceCodeType = CodeType.NullType;
            string ProduceCode = "";
            string sku = "";
            if (Parentag == "")
            {
                sku = Up.Product.Skucode;
                ProduceCodeType = Up.Product.ProduceCodeType;
                ProduceCode = Up.Product.ProduceCode;
            }
            else
            {
                if (Parentag == "Parent")
                {
                    sku = Up.Product.Skucode;
                }
                else
                {
                    ProduceCodeType = AttrPro.ProduceCodeType;
                    ProduceCode = AttrPro.ProduceCode;
                    // A child without a SKU is given Up.Product.NewSku and the value is written
                    // back to the child, so the inventory, price, image and relationship feeds
                    // built later use the same SKU.
                    if (string.IsNullOrEmpty(AttrPro.Skucode))
                    {
                        sku = Up.Product.NewSku;
                        AttrPro.Skucode = sku;
                    }
                    else
                    {
                        sku = AttrPro.Skucode;
                    }
                }
            }
            UpMessage.Product.SKU = sku;
            // A code with type NullType is rejected, EAN13or14 and UPC map to the feed's EAN and
            // UPC types, and any other code type throws NotSupportedException instead of returning
            // null.
            if (!string.IsNullOrEmpty(ProduceCode))
            {
                UpMessage.Product.StandardProductID = new Message.Cls_Product.Cls_StandardProductID();
                switch (ProduceCodeType)
                {
                    case CodeType.NullType:
                        Up.Log("未分配UPC或EAN码！");
                        return null;
                    case CodeType.EAN13or14:
                        UpMessage.Product.StandardProductID.Type = "EAN";
                        break;
                    case CodeType.UPC:
                        UpMessage.Product.StandardProductID.Type = "UPC";
                        break;
                    default:
                        throw new NotSupportedException();
                }
                UpMessage.Product.StandardProductID.Value = ProduceCode;
            }
            UpMessage.Product.ProductTaxCode = "A_GEN_TAX";
            UpMessage.Product.DescriptionData = new Message.Cls_Product.Cls_DescriptionData();
            // Checks run in a fixed order and the first failure ends the method: title over 200
            // characters, empty brand, description over 2000, bullet points, manufacturer, then
            // search terms. These are product-level fields, so the parent message is the first to
            // fail on them.
            if (Up.Product.Name.Length > 200)
            {
                Up.Log("上传失败：商品名称长度超过200！");
                return null;
            }
            UpMessage.Product.DescriptionData.Title = Up.Product.Name;  //标题
            if (string.IsNullOrEmpty(Up.Brand))
            {
                Up.Log("上传失败：Brand为空！");
                return null;
            }
            UpMessage.Product.DescriptionData.Brand = Up.Brand;  //品牌
                                                                 //描述
            if (Up.Product.Description != null)
            {
                if (Up.Product.Description.Length > 2000)
                {
                    Up.Log("上传失败：商品的描述长度超过2000！");
                    return null;
                }
                UpMessage.Product.DescriptionData.Description = Up.Product.Description;
            }
            // BulletPoint
            if (!Up.Product.BulletPoint.IsNullOrEmpty())
            {
                // Each of at most 5 bullet points must be shorter than 500 characters and
                // non-blank after trimming; an entry of exactly 500 characters is rejected.
                if (!Up.Product.BulletPoint.All(bp => bp.Length < 500 && bp.Trim().Length > 0))
                {
                    Up.Log("上传失败：商品的卖点长度超过500！");
                    return null;
                }
                if (Up.Product.BulletPoint.Count > 5)
                {
                    Up.Log("上传失败：商品的卖点超过5个！");
                    return null;
                }
                UpMessage.Product.DescriptionData.BulletPoint = Up.Product.BulletPoint;
            }
            if (string.IsNullOrEmpty(Up.Manufacturer))
            {
                Up.Log("Manufacturer为空！");
                return null;
            }
            UpMessage.Product.DescriptionData.Manufacturer = Up.Manufacturer;  //制造商
            // MfrPartNumber is set only on non-parent messages of the AutoAccessoryMisc and
            // Jewelry categories, reusing the standard product code; for a message without a code
            // it is an empty string.
            if (Parentag != "Parent")
            {
                if (ProductData == "AutoAccessoryMisc" || ProductData == "Jewelry")
                    UpMessage.Product.DescriptionData.MfrPartNumber = ProduceCode;  //部件号码
            }
            // Up to 5 search terms, none blank after trimming; unlike bullet points, no length
            // limit is checked.
            if (!Up.Product.SearchTerms.IsNullOrEmpty())
            {
                if (Up.Product.SearchTerms.Count > 5)
                {
                    Up.Log("上传失败：商品的关键词超过5个！");
                    return null;
                }
                if (!Up.Product.SearchTerms.All(bp => bp.Trim().Length > 0))
                {
                    Up.Log("上传失败：商品存在关键词字段为空！");
                    return null;
                }
                UpMessage.Product.DescriptionData.SearchTerms = Up.Product.SearchTerms;   //关键词
            }
            string url = Up.Shop.MarketPlace.URL;
            // RecommendedBrowseNode, taken from Up.Category.categoryId, is sent only when the
            // marketplace URL contains one of these fragments; the test is a plain substring match
            // anywhere in the URL, and for any other URL the element stays unset.
            if (url.Contains(".uk")
                || url.Contains(".ca")
                || url.Contains(".fr")
                || url.Contains(".de")
                || url.Contains(".it")
                || url.Contains(".es")
                || url.Contains(".in")
                || url.Contains(".jp")
                )
            {
                UpMessage.Product.DescriptionData.RecommendedBrowseNode = Up.Category.categoryId.ToString();   //亚马逊站点节点
            }

            return UpMessage;
        }

        /// <summary>
        /// 发送Xml格式费用化
        /// </summary>
        /// <returns></returns>
        private string GetXml(AmazonEnvelope pro, string ProdataData, string ProductType)
        {
            // The declared encoding is relabelled from utf-16 to utf-8 by plain text replacement,
            // which changes that text wherever it appears in the document.
            string xml = XmlObject.Serialize(pro).Replace("utf-16", "utf-8");
            // An empty ProductType may be serialized as a self-closing tag; it is expanded to an
            // open and close pair so the string edits below, which look for "<ProductType>" and
            // "</ProductType>", can find it.
            string EmptyProductType = "<ProductType />";
            if (xml.Contains(EmptyProductType))
                xml = xml.Replace(EmptyProductType, "<ProductType></ProductType>");
            string ProductDataStart = "<ProductData>";
            string ProductDataEnd = "</ProductData>";
            string ProductTypeStart = "<ProductType>";
            string ProductTypeEnd = "</ProductType>";
            // Wraps the contents of every ProductData element in an element named after the
            // category. Example with ProdataData "Home" and ProductType "Kitchen":
            // "<ProductData><ProductType></ProductType></ProductData>" becomes
            // "<ProductData><Home><ProductType></ProductType></Home></ProductData>".
            xml = AddProData(xml, ProductDataStart, ProdataData);
            xml = AddProData(xml, ProductDataEnd, ProdataData);
            // No Parentage text means no variation data, which GetProData produces only for the
            // base product; its empty ProductType gets a self-closing type element, so the example
            // above ends as "<ProductType><Kitchen/></ProductType>".
            if (!xml.Contains("Parentage"))
            {
                xml = xml.Replace("<ProductType></ProductType>", "<ProductType><" + ProductType + "/></ProductType>");
                return xml;
            }
            else
            {
                // For categories other than Clothing the ProductType contents are wrapped in an
                // element named after the type, giving
                // "<ProductType><Kitchen>...</Kitchen></ProductType>". Clothing instead drops the
                // ProductType tags so its fields sit directly in the category element, and moves
                // the VariationTheme element to the end of VariationData.
                if (ProdataData != "Clothing")
                {
                    xml = AddProData(xml, ProductTypeStart, ProductType);
                    xml = AddProData(xml, ProductTypeEnd, ProductType);
                }
                else
                {
                    xml = xml.Replace(ProductTypeStart, "").Replace(ProductTypeEnd, "");
                    string VariationThemeStart = "<VariationTheme>";
                    string VariationThemeEnd = "</VariationTheme>";
                    Sy.String XmlText = xml;
                    if (XmlText.ContainsAll(new string[] { VariationThemeStart, VariationThemeEnd }))
                    {
                        // Every message in one envelope carries the same theme, since it comes
                        // from product-level attribute text, so deleting every copy of the element
                        // and reinserting it before each "</VariationData>" moves each message's
                        // theme to the end of its VariationData.
                        string VariationTheme = XmlText.Mid(VariationThemeStart, VariationThemeEnd);
                        xml = xml.Replace(VariationThemeStart + VariationTheme + VariationThemeEnd, "");
                        xml = xml.Replace("</VariationData>", VariationThemeStart + VariationTheme + VariationThemeEnd + "</VariationData>");
                    }
                }

                // For these categories each message is edited separately: whatever follows
                // "</VariationTheme>" inside VariationData is cut out and reinserted just before
                // the closing category tag for Jewelry, or before the closing type tag for the
                // others. Example:
                // "<VariationData><VariationTheme>Color</VariationTheme><Color>Red</Color></VariationData>...</Kitchen>"
                // becomes
                // "<VariationData><VariationTheme>Color</VariationTheme></VariationData>...<Color>Red</Color></Kitchen>".
                if (ProdataData == "Jewelry" || ProdataData == "HomeImprovement" || ProdataData == "Wireless" || ProdataData == "ToysBaby")
                {
                    Sy.String XmlText = xml;
                    string Message = "<Message>";
                    if (XmlText.Contains(Message))
                    {
                        // Splitting on "<Message>" yields the text before the first message plus
                        // one piece per message, so each message is handled on its own.
                        Sy.String[] Messages = XmlText.Split(Message, StringSplitOptions.None);
                        string Msg = "";
                        foreach (Sy.String MessagePiece in Messages)
                        {
                            Sy.String Piece = MessagePiece;
                            string VariationThemeEnd = "</VariationTheme>";
                            string VariationDataEnd = "</VariationData>";
                            if (Piece.ContainsAll(new string[] { VariationThemeEnd, VariationDataEnd }))
                            {
                                string VariationTheme = Piece.Mid(VariationThemeEnd, VariationDataEnd);
                                // A whitespace-only gap means no values follow the theme, so the
                                // piece is kept as it is.
                                if (!string.IsNullOrEmpty(VariationTheme.Trim()))
                                {
                                    Piece = Piece.Replace(VariationTheme, "");
                                    if (ProdataData == "Jewelry")
                                    {
                                        int CloseTagIndex = Piece.IndexOf("</" + ProdataData + ">");
                                        Piece = Piece.Insert(CloseTagIndex, VariationTheme);
                                    }
                                    else if (ProdataData == "HomeImprovement" || ProdataData == "Wireless" || ProdataData == "ToysBaby" || ProdataData == "Lighting")
                                    {
                                        int CloseTagIndex = Piece.IndexOf("</" + ProductType + ">");
                                        Piece = Piece.Insert(CloseTagIndex, VariationTheme);
                                    }
                                }
                            }
                            // Restores the "<Message>" separator before every piece except the
                            // first, which holds the envelope start preceding the first message.
                            if (Msg.Length > 0) Msg += "<Message>";
                            Msg += Piece;
                        }
                        xml = Msg;
                    }
                }
                // CameraPhoto keeps its variation fields on ProductData itself, so its type
                // element is emptied: "<ProductType><Lens></Lens></ProductType>" becomes
                // "<ProductType><Lens/></ProductType>".
                if (ProdataData == "CameraPhoto")
                {
                    xml = xml.Replace("<" + ProductType + ">", "<" + ProductType + "/>").Replace("</" + ProductType + ">", "");
                }
                return xml;
            }
        }

        /// <summary>
        /// Adds an element named by Element right after every opening Tag, or right before every
        /// closing Tag when Tag contains "/". Leaves xml unchanged when the tag does not occur.
        /// </summary>
        private string AddProData(string xml, string Tag, string Element)
        {
            if (xml.Contains(Tag))
            {
                // Split yields one more piece than there are tags, so the tag is re-added after
                // every piece but the last. Example with Tag "<P>" and Element "X": "a<P>b<P>c"
                // becomes "a<P><X>b<P><X>c"; with Tag "</P>", "a</P>b" becomes "a</X></P>b".
                string[] Pieces = xml.Split(new string[] { Tag }, StringSplitOptions.None);
                xml = "";
                for (int j = 0; j < Pieces.Length; j++)
                {
                    if (j == Pieces.Length - 1)
                    {
                        xml += Pieces[j];
                    }
                    else
                    {
                        // Any "/" in Tag, not only a leading one, makes it handled as a closing
                        // tag.
                        if (Tag.Contains("/"))
                        {
                            xml += Pieces[j] + "</" + Element + ">" + Tag;
                        }
                        else
                        {
                            xml += Pieces[j] + Tag + "<" + Element + ">";
                        }
                    }
                }
            }
            return xml;
        }

        /// <summary>
        /// 商品详细信息
        /// </summary>
        /// <returns></returns>
        private Message.Cls_Product.Cls_ProductData GetProData(UploadParameter Up, string ParentTag, string ProductData, string ProductType, IVaritantProduct AttrPro = null)
        {
            // Builds the ProductData object for one message: "base-product" gets an empty
            // ProductType only, "parent" gets the variation theme, and "child" gets the theme plus
            // values from AttrPro.Values, so AttrPro must be non-null for children. The theme is
            // chosen from keywords in the lowercased attribute text, and category blocks at the
            // end may then add or override fields.
            Message.Cls_Product.Cls_ProductData pd = new Message.Cls_Product.Cls_ProductData();
            pd.ProductType = new Message.Cls_Product.Cls_ProductData.Cls_ProductType();
            if (ParentTag == "base-product") return pd;
            #region 变体判断

            // CameraPhoto puts the theme, parentage and CustomerPackageType on ProductData
            // directly and returns before VariationData exists; GetXml later empties its type
            // element to match.
            if (ProductData == "CameraPhoto")
            {
                pd.VariationTheme = "CustomerPackageType";
                pd.Parentage = ParentTag;
                if (ParentTag == "child")
                {
                    // For CameraPhoto the child's whole Values text is its package type.
                    pd.CustomerPackageType = AttrPro.Values;
                }
                return pd;
            }
            pd.ProductType.VariationData = new Message.Cls_Product.Cls_ProductData.Cls_ProductType.Cls_VariationData();
            // Parentage sits on VariationData for every category except Home, where it goes on
            // ProductData; it is set only when the product has children, which is the only case in
            // which this class reaches this point.
            if (Up.Product.Products != null && Up.Product.Products.Count > 0 && ProductData != "Home")
                pd.ProductType.VariationData.Parentage = ParentTag;
            else if (Up.Product.Products != null && Up.Product.Products.Count > 0 && ProductData == "Home")
                pd.Parentage = ParentTag;
            //AttrName "color", "colour", "颜色", "size", "dimension", "尺码", "尺寸"
            Sy.String Attr = Up.Product.AllAttributeText.ToLower();
            // A colour keyword together with a size keyword gives a two-dimension theme: SizeColor
            // for Clothing, Size-Color elsewhere, and the jewelry theme for Jewelry. A child's
            // Values is then read as "colour,size", so "Red,XL" gives Color "Red" and Size "XL";
            // Values without a comma makes the second index throw. Jewelry receives the whole
            // string unsplit.
            if (Attr.ContainsOne(new string[] { "color", "colour", "颜色" }) && Attr.ContainsOne(new string[] { "size", "尺寸", "尺码" }))
            {
                if (ProductData == "Clothing")
                    pd.ProductType.VariationData.VariationTheme = "SizeColor";
                else if (ProductData == "Jewelry")
                    SetJewelryVariationTheme(pd, ProductType);
                else
                    pd.ProductType.VariationData.VariationTheme = "Size-Color";
                if (ParentTag == "child")
                {
                    if (ProductData != "Office" && ProductData != "AutoAccessory")
                    {
                        string value = AttrPro.Values;
                        if (ProductData != "Jewelry")
                        {
                            pd.ProductType.VariationData.Color = value.Split(',')[0];
                            pd.ProductType.VariationData.Size = value.Split(',')[1];
                        }
                        else
                            SetJewelryVariationData(pd, ProductType, AttrPro.Values);
                    }
                }
            }
            else if (Attr.ContainsOne(new string[] { "size", "尺寸", "尺码" }))
            {
                // Size keyword only: Clothing still uses the SizeColor theme, with the fixed
                // colour text "As the picture shows" and Values as the size.
                if (ProductData == "Clothing")
                {
                    pd.ProductType.VariationData.VariationTheme = "SizeColor";
                    if (ParentTag == "child")
                    {
                        pd.ProductType.VariationData.Color = "As the picture shows";
                        pd.ProductType.VariationData.Size = AttrPro.Values;
                    }
                }
                else
                {
                    // For other categories the theme is Size, or the jewelry theme for Jewelry,
                    // and only Jewelry children have a value written here.
                    if (ProductData == "Jewelry")
                        SetJewelryVariationTheme(pd, ProductType);
                    else
                        pd.ProductType.VariationData.VariationTheme = "Size";
                    if (ParentTag == "child")
                    {
                        if (ProductData != "Office" && ProductData != "AutoAccessory")
                        {
                            if (ProductData == "Jewelry") SetJewelryVariationData(pd, ProductType, AttrPro.Values);
                        }
                    }
                }
            }
            else
            {
                // Without a size keyword, whether or not a colour keyword is present, the theme is
                // Color; an empty child value becomes "As the picture shows".
                if (ProductData == "Jewelry")
                    SetJewelryVariationTheme(pd, ProductType);
                else
                    pd.ProductType.VariationData.VariationTheme = "Color";
                if (ParentTag == "child")
                {
                    if (ProductData != "Office" && ProductData != "AutoAccessory")
                    {
                        string value = AttrPro.Values;
                        //颜色为空时，上传As the picture shows
                        if (string.IsNullOrEmpty(value))
                            value = "As the picture shows";
                        if (ProductData == "Jewelry")
                            SetJewelryVariationData(pd, ProductType, value);
                        else
                            pd.ProductType.VariationData.Color = value;
                    }
                }
            }


            //特殊判断
            if (ProductData == "Clothing")
            {
                // Clothing also names its clothing type with the ProductType name.
                pd.ProductType.ClassificationData = new Message.Cls_Product.Cls_ProductData.Cls_ProductType.Cls_ClassificationData();
                pd.ProductType.ClassificationData.ClothingType = ProductType;
            }
            #region 小家电
            // Lighting runs after the generic theme and overrides it. LightBulbs children get
            // Wattage set from Values.
            if (ProductData == "Lighting" && !string.IsNullOrEmpty(Attr))
            {
                // Only these two type names are special-cased; any other Lighting type keeps the
                // theme chosen above, and an empty attribute text skips both.
                if (ProductType == "LightsAndFixtures")
                {
                    pd.ProductType.VariationData.VariationTheme = "Color";
                    if (ParentTag == "child")
                        pd.ProductType.VariationData.Color = AttrPro.Values;
                }
                if (ProductType == "LightBulbs")
                {
                    pd.ProductType.VariationData.VariationTheme = "Wattage";
                    if (ParentTag == "child")
                        pd.ProductType.VariationData.Wattage = AttrPro.Values;
                }
            }
            #endregion

            #region 办公文教和汽摩zhuang
            // Office and AutoAccessory always end with a Color theme, replacing the one chosen
            // above; the keyword branches skip their values, so a child's colour is sent only
            // through ColorSpecification, as both Color and ColorMap, with "As the picture shows"
            // for an empty value.
            if (ProductData == "Office" || ProductData == "AutoAccessory")
            {
                pd.ProductType.VariationData.VariationTheme = "Color";
                if (ParentTag == "child")
                {
                    pd.ProductType.ColorSpecification = new Message.Cls_Product.Cls_ProductData.Cls_ProductType.Cls_ColorSpecification();
                    string Value = AttrPro.Values;
                    if (string.IsNullOrEmpty(Value)) Value = "As the picture shows";
                    pd.ProductType.ColorSpecification.Color = Value;
                    pd.ProductType.ColorSpecification.ColorMap = Value;
                }
            }
            #endregion
            #endregion
            return pd;
        }
        /// <summary>
        /// 设置珠宝变体
        /// </summary> 
        private void SetJewelryVariationTheme(Message.Cls_Product.Cls_ProductData pd, string ProductType)
        {
            // Watch uses a StyleName theme; every other jewelry type uses MetalType.
            if (ProductType == "Watch")
                pd.ProductType.VariationData.VariationTheme = "StyleName";
            else
                pd.ProductType.VariationData.VariationTheme = "MetalType";
        }
        /// <summary>
        /// 设置珠宝变体
        /// </summary> 
        private void SetJewelryVariationData(Message.Cls_Product.Cls_ProductData pd, string ProductType, string ColorValue)
        {
            // A Watch child gets the value as both StyleName and MetalType; other jewelry types
            // get MetalType only.
            if (ProductType == "Watch")
                pd.ProductType.VariationData.StyleName = ColorValue;
            pd.ProductType.VariationData.MetalType = ColorValue;
        }
        /// <summary>
        /// 上传库存
        /// </summary>
        /// <returns></returns>
        private AmazonEnvelope GetProInventory(UploadParameter Up)
        {
            // Builds the Inventory envelope: one message per child numbered from 1, or a single
            // message for the product when there are no children; the parent SKU gets no inventory
            // message when children exist.
            AmazonEnvelope Envelope = new AmazonEnvelope();
            Envelope.Header = new AmazonEnvelope.Cls_Header();
            Envelope.Header.DocumentVersion = "1.01";
            Envelope.Header.MerchantIdentifier = Up.Shop.SellerID;
            Envelope.MessageType = "Inventory";
            Envelope.Message = new List<Message>();

            int i = 1;
            if (Up.Product.Products != null && Up.Product.Products.Count > 0)
            {
                foreach (IVaritantProduct child in Up.Product.Products)
                {
                    Envelope.Message.Add(GetInventoryMessage(Up, i, AttrPro: child));
                    i++;
                }
            }
            else
            {
                Envelope.Message.Add(GetInventoryMessage(Up, i));
            }
            return Envelope;
        }
        /// <summary>
        /// 上传库存信息
        /// </summary>
        /// <returns></returns>
        private Message GetInventoryMessage(UploadParameter Up, int messageNo, IVaritantProduct AttrPro = null)
        {
            // SKU and quantity come from the child when one is given, else from the product;
            // FulfillmentLatency is "1" for every message.
            Message UpMessage = new Message();
            UpMessage.MessageID = messageNo.ToString();
            UpMessage.OperationType = "Update";
            UpMessage.Inventory = new Message.Cls_Inventory();
            if (AttrPro != null)
            {
                UpMessage.Inventory.SKU = AttrPro.Skucode;
                UpMessage.Inventory.Quantity = AttrPro.Quantity.ToString();
            }
            else
            {
                UpMessage.Inventory.SKU = Up.Product.Skucode; //货号
                UpMessage.Inventory.Quantity = Up.Product.Quantity.ToString();//商品数量
            }

            UpMessage.Inventory.FulfillmentLatency = "1";//处理所需时间
            return UpMessage;
        }

        /// <summary>
        /// 上传价格
        /// </summary>
        /// <returns></returns>
        private AmazonEnvelope GetProPrice(UploadParameter Up)
        {
            // Same layout as the inventory envelope: one Price message per child, or one for the
            // product.
            AmazonEnvelope Envelope = new AmazonEnvelope();
            Envelope.Header = new AmazonEnvelope.Cls_Header();
            Envelope.Header.DocumentVersion = "1.01";
            Envelope.Header.MerchantIdentifier = Up.Shop.SellerID;
            Envelope.MessageType = "Price";
            Envelope.Message = new List<Message>();

            int i = 1;
            if (Up.Product.Products != null && Up.Product.Products.Count > 0)
            {
                foreach (IVaritantProduct child in Up.Product.Products)
                {
                    Envelope.Message.Add(GetPriceMessage(Up, i, AttrPro: child));
                    i++;
                }
            }
            else
            {
                Envelope.Message.Add(GetPriceMessage(Up, i));
            }
            return Envelope;
        }

        /// <summary>
        /// Builds one Price message; the SKU and price come from the child when given, else from
        /// the product, while the currency always comes from the product.
        /// </summary>
        private Message GetPriceMessage(UploadParameter Up, int messageNo, IVaritantProduct AttrPro = null)
        {
            Message UpMessage = new Message();
            UpMessage.MessageID = messageNo.ToString();
            UpMessage.Price = new Message.Cls_Price();
            if (AttrPro != null)
            {
                UpMessage.Price.SKU = AttrPro.Skucode;
            }
            else
            {
                UpMessage.Price.SKU = Up.Product.Skucode; //货号
            }
            UpMessage.Price.StandardPrice = new Cls_StandardPrice();
            Cls_StandardPrice StandardPrice = new Cls_StandardPrice();
            StandardPrice.currency = Up.Product.Currency.ToString();
            StandardPrice.PriceValue = (AttrPro != null ? AttrPro.Price : Up.Product.Price).ToString();
            UpMessage.Price.StandardPrice = StandardPrice;
            return UpMessage;
        }
        /// <summary>
        /// 组合产品图片
        /// </summary>
        /// <returns></returns>
        private AmazonEnvelope GetProPic(UploadParameter Up)
        {
            // Builds the ProductImage envelope from at most the first 10 image URLs per SKU. With
            // children only the children's images are sent and the product's own list serves as a
            // presence check; message numbers run on across children while the image index
            // restarts at 0 for each child.
            AmazonEnvelope ProPic = new AmazonEnvelope();
            ProPic.Header = new AmazonEnvelope.Cls_Header();
            ProPic.Header.DocumentVersion = "1.01";
            ProPic.Header.MerchantIdentifier = Up.Shop.SellerID;
            ProPic.MessageType = "ProductImage";
            ProPic.Message = new List<Message>();
            
            // Take(10) caps the list at 10 URLs, so the count test only checks that at least one
            // image exists.
            if ((Up.Product.Images?.ConvertAll(img => img.URL).Take(10).ToList())?.Count > 0)
            {
                int i = 1;
                if (Up.Product.Products != null && Up.Product.Products.Count > 0)
                {
                    foreach (IVaritantProduct child in Up.Product.Products)
                    {
                        if ((child.Images?.ConvertAll(img => img.URL).Take(10).ToList())?.Count > 0)
                        {
                            // Example: two children with 3 and 2 images give MessageIDs 1 to 5,
                            // with image indexes 0, 1, 2 and then 0, 1.
                            int j = 0;
                            foreach (string img in child.Images?.ConvertAll(img => img.URL).Take(10).ToList())
                            {
                                ProPic.Message.Add(GetPicMessage(Up, i, j, img, child));
                                i++;
                                j++;
                            }
                        }
                        else
                            return null;
                    }
                }
                else
                {
                    // j numbers images from 0; the All call below works as a loop, and because its
                    // lambda always returns true, every URL gets a message.
                    int j = 0;
                    (Up.Product.Images?.ConvertAll(img => img.URL).Take(10).ToList())?.All(img =>
                    {
                        ProPic.Message.Add(GetPicMessage(Up, i, j, img));
                        i++;
                        j++;
                        return true;
                    });
                }
                return ProPic;
            }
            return null;
        }

        /// <summary>
        /// Builds one image message; the index, 0 for the first image of each SKU, is cast directly
        /// to ImageType, so the order of URLs decides each image's type.
        /// </summary>
        private Message GetPicMessage(UploadParameter Up, int messageNo, int imageIndex, string img, IVaritantProduct AttrPro = null)
        {
            Message UpMessage = new Message();
            UpMessage.MessageID = messageNo.ToString();
            UpMessage.OperationType = "Update";
            UpMessage.ProductImage = new Message.Cls_ProductImage();
            if (AttrPro == null)
            {
                UpMessage.ProductImage.SKU = Up.Product.Skucode;
            }
            else
            {
                UpMessage.ProductImage.SKU = AttrPro.Skucode;
            }
            UpMessage.ProductImage.ImageType = (ImageType)imageIndex;
            UpMessage.ProductImage.ImageLocation = img;
            return UpMessage;
        }

        /// <summary>
        /// Returns null when there are no child SKUs; otherwise one Relationship message (MessageID
        /// 1) listing every child SKU as a Variation of the parent SKU, in ChildrenSku order.
        /// </summary>
        private AmazonEnvelope GetProRelationShip(UploadParameter Up, string _ParentSku, List<string> _ChildrenSku)
        {
            if (_ChildrenSku != null && _ChildrenSku.Count > 0)
            {
                AmazonEnvelope Envelope = new AmazonEnvelope();
                Envelope.Header = new AmazonEnvelope.Cls_Header();
                Envelope.Header.DocumentVersion = "1.01";
                Envelope.Header.MerchantIdentifier = Up.Shop.SellerID;
                Envelope.MessageType = "Relationship";
                Envelope.Message = new List<Message>();

                Message UpMessage = new Message();
                UpMessage.MessageID = "1";
                UpMessage.OperationType = "Update";
                UpMessage.Relationship = new Message.Cls_Relationship();
                UpMessage.Relationship.ParentSKU = _ParentSku;
                UpMessage.Relationship.Relation = new List<Relation>();
                foreach (string childSku in _ChildrenSku)
                {
                    Relation relation = new Relation();
                    relation.SKU = childSku;
                    relation.Type = "Variation";
                    UpMessage.Relationship.Relation.Add(relation);
                }
                Envelope.Message.Add(UpMessage);
                return Envelope;
            }
            return null;
        }

        /// <summary>
        /// Plain serialization with the encoding label changed; unlike GetXml it adds no wrapper
        /// elements, which suits the inventory, price, image, relationship and fulfillment feeds.
        /// </summary>
        private string GetOtherXml(AmazonEnvelope ProOtherInfo)
        {
            return XmlObject.Serialize(ProOtherInfo).Replace("utf-16", "utf-8");
        }
        #endregion

        #region 拉取订单

        /// <summary>
        /// Order pulling is done entirely by GetOrderList.
        /// </summary>
        public void GetOrder(OrderParameter OP)
        {
            GetOrderList(OP);
        }
        /// <summary>
        /// Lists orders for the date range, then for each order fetches its items, attaches each
        /// item's product URL, and sends the order as JSON through OP.UpLoadServer. When OP.Current
        /// is false, the range must be ordered and must end before now. The start must never be
        /// after now. Further pages of orders and of items are followed through NextToken.
        /// </summary>
        public void GetOrderList(OrderParameter OP)
        {
            // With OP.Current set, the range checks are skipped and only the start time is checked
            // below.
            if (!OP.Current)
            {
                //查询时间判断   结束时间不能早于开始时间  开始时间不能晚于当前时间
                if (OP.CreateAfterTime > OP.CreateBeforeTime)
                {
                    OP.Log("查询订单:结束时间不能早于开始时间！");
                    return;
                }
                if (OP.CreateBeforeTime >= DateTime.Now)
                {
                    OP.Log("查询订单:结束时间不能超过当前时间！");
                    return;
                }
            }
            if (OP.CreateAfterTime > DateTime.Now)
            {
                OP.Log("查询订单:开始时间不能超过当前时间！");
                return;
            }
            OP.Log("正在获取订单列表...");
            var Action = "ListOrders";
            // The raw reply is checked as text for "AccessDenied" before any parsing, and that
            // case is logged and ends the pull.
            string OrdersReply = MWS.Gethtml(OP, Action);
            
            if (OrdersReply.Contains("AccessDenied"))
            {
                OP.Log("████帐号被封或者没开通！████");
                return;
            }
            ListOrdersResponse ListOrder = new ListOrdersResponse();
            List<ListOrdersResponse.Cls_ListOrdersResult.Cls_Orders.OrderItem> Order = new List<ListOrdersResponse.Cls_ListOrdersResult.Cls_Orders.OrderItem>();
            // A reply that does not deserialize, or lacks the result or orders part, ends the pull
            // after one log line.
            try
            {
                using (StringReader stringReader = new StringReader(OrdersReply))
                {
                    XmlSerializer xmlSerializer = new XmlSerializer(typeof(ListOrdersResponse));
                    ListOrder = xmlSerializer.Deserialize(stringReader) as ListOrdersResponse;
                }
                Order = ListOrder.ListOrdersResult.Orders.Order;
            }
            catch
            {
                OP.Log("████获取订单列表失败！████");
                return;
            }
            if (Order == null || Order.Count == 0)
            {
                OP.Log("该时间段内订单数量为0！");
                return;
            }
            // All further pages are appended to Order before any order is processed, so the loop
            // below sees every order in the range.
            if (!string.IsNullOrEmpty(ListOrder.ListOrdersResult.NextToken))
                GetOrdersByNextToToken(OP, ListOrder.ListOrdersResult.NextToken, Order);
            int i = 1;
            foreach (ListOrdersResponse.Cls_ListOrdersResult.Cls_Orders.OrderItem item in Order)
            {
                GetOrderMessage orderMessage = new GetOrderMessage();
                orderMessage.OrderBasic = item;
                OP.Log(string.Format("正在获取第{0}个订单详细信息...", i));
                // One ListOrderItems request per order; if it fails, the whole loop ends and later
                // orders are not sent.
                Cls_ListOrderItemsResponse ListOrderItems = GetOrderItem(OP, item.AmazonOrderId);
                if (ListOrderItems == null)
                {
                    return;
                }
                OP.Log(string.Format("获取第{0}个订单详细信息成功！", i));
                List<Cls_ListOrderItemsResponse.Cls_ListOrderItemsResult.Cls_OrderItems.OrderItemItem> OrderItem = new List<Cls_ListOrderItemsResponse.Cls_ListOrderItemsResult.Cls_OrderItems.OrderItemItem>();
                OrderItem = ListOrderItems.ListOrderItemsResult.OrderItems.OrderItem;
                // Item pages beyond the first are appended to the same list before URLs are looked
                // up.
                if (!string.IsNullOrEmpty(ListOrderItems.ListOrderItemsResult.NextToken))
                    GetOrderItemsByNextToToken(OP, ListOrderItems.ListOrderItemsResult.NextToken, OrderItem);
                List<Cls_ListOrderItemsResponse.Cls_ListOrderItemsResult.Cls_OrderItems.OrderItemItem> ValidOrderItem = new List<Cls_ListOrderItemsResponse.Cls_ListOrderItemsResult.Cls_OrderItems.OrderItemItem>();
                // Each item costs one GetMatchingProduct request; an item whose URL cannot be
                // found is left out of the message, so an order may be sent with fewer items or
                // with none.
                foreach (Cls_ListOrderItemsResponse.Cls_ListOrderItemsResult.Cls_OrderItems.OrderItemItem Item in OrderItem)
                {
                    string url = GetOrderUrl(OP, Item.ASIN);
                    if (!string.IsNullOrEmpty(url))
                    {
                        Item.Url = url;
                        ValidOrderItem.Add(Item);
                    }
                }
                orderMessage.OrderMessage = ValidOrderItem;
                OP.Log(string.Format("正在提交第{0}个订单...", i));

                //调用提交订单信息方法
                OP.UpLoadServer(Sy.Data.JsonObject.Serialize(orderMessage));
                OP.Log(string.Format("同步第{0}个订单结束！订单号:{1}\r\n", i, orderMessage.OrderBasic.AmazonOrderId));
                i++;
            }
        }

        /// <summary>
        /// Fetches one page of orders by token, appends its orders to AllOrder and recurses while a
        /// NextToken is returned, so the recursion depth equals the number of extra pages. A page
        /// with no orders ends paging; a parse failure logs and ends paging, keeping the orders
        /// gathered so far.
        /// </summary>
        private void GetOrdersByNextToToken(OrderParameter OP, string NextToToken, List<ListOrdersResponse.Cls_ListOrdersResult.Cls_Orders.OrderItem> AllOrder)
        {
            var Action = "ListOrdersByNextToken";
            string NextOrdersReply = MWS.Gethtml(OP, Action, "", "", NextToToken, "", "");
            ListOrdersResponseByNextToken ListOrdersByNextTo = new ListOrdersResponseByNextToken();
            try
            {
                using (StringReader stringReader = new StringReader(NextOrdersReply))
                {
                    XmlSerializer xmlSerializer = new XmlSerializer(typeof(ListOrdersResponseByNextToken));
                    ListOrdersByNextTo = xmlSerializer.Deserialize(stringReader) as ListOrdersResponseByNextToken;
                }
                if (ListOrdersByNextTo != null && ListOrdersByNextTo.ListOrdersByNextTokenResult.Orders.Order.Count > 0)
                {
                    foreach (ListOrdersResponse.Cls_ListOrdersResult.Cls_Orders.OrderItem item in ListOrdersByNextTo.ListOrdersByNextTokenResult.Orders.Order)
                    {
                        AllOrder.Add(item);
                    }
                    string NextToken = ListOrdersByNextTo.ListOrdersByNextTokenResult.NextToken;
                    if (!string.IsNullOrEmpty(NextToken))
                    {
                        GetOrdersByNextToToken(OP, NextToken, AllOrder);
                    }
                }
            }
            catch
            {
                OP.Log("████获取订单列表失败！████");
            }
        }

        /// <summary>
        /// Same paging scheme as GetOrdersByNextToToken, applied to the items of one order.
        /// </summary>
        private void GetOrderItemsByNextToToken(OrderParameter OP, string NextToToken, List<Cls_ListOrderItemsResponse.Cls_ListOrderItemsResult.Cls_OrderItems.OrderItemItem> AllOrderItems)
        {
            string Action = "ListOrderItemsByNextToken";
            string NextItemsReply = MWS.Gethtml(OP, Action, "", "", NextToToken, "", "");
            Cls_ListOrderItemsResponseByNextToken ListOrderItemsByNextTo = new Cls_ListOrderItemsResponseByNextToken();
            try
            {
                using (StringReader stringReader = new StringReader(NextItemsReply))
                {
                    XmlSerializer xmlSerializer = new XmlSerializer(typeof(Cls_ListOrderItemsResponseByNextToken));
                    ListOrderItemsByNextTo = xmlSerializer.Deserialize(stringReader) as Cls_ListOrderItemsResponseByNextToken;
                }
                if (ListOrderItemsByNextTo != null && ListOrderItemsByNextTo.ListOrderItemsByNextTokenResult.OrderItems.OrderItem.Count > 0)
                {
                    foreach (Cls_ListOrderItemsResponse.Cls_ListOrderItemsResult.Cls_OrderItems.OrderItemItem item in ListOrderItemsByNextTo.ListOrderItemsByNextTokenResult.OrderItems.OrderItem)
                    {
                        AllOrderItems.Add(item);
                    }
                    string NextToken = ListOrderItemsByNextTo.ListOrderItemsByNextTokenResult.NextToken;
                    if (!string.IsNullOrEmpty(NextToken))
                    {
                        GetOrderItemsByNextToToken(OP, NextToken, AllOrderItems);
                    }
                }
            }
            catch
            {
                OP.Log("████获取订单详细信息失败！████");
            }
        }
        /// <summary>
        /// Finds the product URL by searching the GetMatchingProduct reply text for the ns2:URL
        /// tags rather than parsing the XML; returns null after logging when either tag is absent,
        /// and GetOrderList then drops the item.
        /// </summary>
        public string GetOrderUrl(OrderParameter OP, string Asin)
        {
            var Action = "GetMatchingProduct";
            Sy.String ProductReply = MWS.Gethtml(OP, Action, null, Asin, "", "", "");
            string _start = "<ns2:URL>";
            string _end = "</ns2:URL>";
            if (ProductReply.Contains(_start) && ProductReply.Contains(_end))
            {
                return ProductReply.Mid(_start, _end);
            }
            else
            {
                OP.Log("████获取商品图片失败！████");
                return null;
            }
        }
        /// <summary>
        /// Requests the items of one order; returns null after logging when the reply does not
        /// deserialize, which stops GetOrderList.
        /// </summary>
        private Cls_ListOrderItemsResponse GetOrderItem(OrderParameter OP, string AmazonID)
        {
            var Action = "ListOrderItems";
            string ItemsReply = MWS.Gethtml(OP, Action, AmazonID);
            Cls_ListOrderItemsResponse ListOrderItems = new Cls_ListOrderItemsResponse();
            try
            {
                using (StringReader stringReader = new StringReader(ItemsReply))
                {
                    XmlSerializer xmlSerializer = new XmlSerializer(typeof(Cls_ListOrderItemsResponse));
                    ListOrderItems = xmlSerializer.Deserialize(stringReader) as Cls_ListOrderItemsResponse;
                }
            }
            catch
            {
                OP.Log("████获取订单详细信息失败！████");
                return null;
            }
            return ListOrderItems;
        }
        #endregion

        #region 物流
        #region 发送物流信息
        /// <summary>
        /// Sends an OrderFulfillment feed with one message for one order item, carrying carrier,
        /// tracking number, shipping method and quantity from DP. Returns the feed submission id
        /// when the upload succeeds and an empty string otherwise, so an empty result signals
        /// failure.
        /// </summary>
        public string DeliverGoods(DeliverGoodsParameter DP)
        {
            AmazonEnvelope Envelope = new AmazonEnvelope();
            Envelope.Header = new AmazonEnvelope.Cls_Header();
            Envelope.Header.DocumentVersion = "1.01";
            Envelope.Header.MerchantIdentifier = DP.Shop.SellerID;
            Envelope.MessageType = "OrderFulfillment";
            Envelope.Message = new List<Message>();

            Message UpMessage = new Message();
            UpMessage.MessageID = "1";
            UpMessage.OrderFulfillment = new Message.Cls_OrderFulfillment();
            UpMessage.OrderFulfillment.AmazonOrderID = DP.AmazonOrderID;
            UpMessage.OrderFulfillment.FulfillmentDate = DP.FulfillmentDate;
            UpMessage.OrderFulfillment.FulfillmentData = new Message.Cls_OrderFulfillment.Cls_FulfillmentData();
            UpMessage.OrderFulfillment.FulfillmentData.CarrierName = DP.CarrierName;
            UpMessage.OrderFulfillment.FulfillmentData.ShipperTrackingNumber = DP.ShipperTrackingNumber;
            UpMessage.OrderFulfillment.FulfillmentData.ShippingMethod = DP.ShippingMethod;
            UpMessage.OrderFulfillment.Item = new Message.Cls_OrderFulfillment.Cls_Item();
            UpMessage.OrderFulfillment.Item.AmazonOrderItemCode = DP.AmazonOrderItemCode;
            UpMessage.OrderFulfillment.Item.Quantity = DP.Quantity;
            Envelope.Message.Add(UpMessage);

            string xml = this.GetOtherXml(Envelope);

            Imp_ShopInfo shop = new Imp_ShopInfo(DP.Shop.MarketPlace, DP.Shop.SellerID, DP.Shop.MwsAuthToken, DP.Shop.MarketPlace.AwsAccessKey, DP.Shop.MarketPlace.SecretKey);
            INF_Mws.Result Result = MWS.Upload(xml, "_POST_ORDER_FULFILLMENT_DATA_", shop, out string _SubmissionId);
            // Only Successed yields an id here, unlike Upload, which treats every result other
            // than UploadBasicProFaile as accepted.
            if (Result.Equals(INF_Mws.Result.Successed))
            {
                return _SubmissionId;
            }
            else return string.Empty;
        }
        #endregion 

        #region 获取物流信息
        /// <summary>
        /// Returns the order's status text: it sends a GetOrder request for DP.AmazonOrderID and
        /// returns the text between the OrderStatus tags, or an empty string when the reply is
        /// empty or lacks them.
        /// </summary>
        public string GetOrdeItem(DeliverGoodsParameter DP)
        {
            var Action = "GetOrder";
            DateTime Now = DateTime.Now;
            // MWS.Gethtml takes an OrderParameter, so one is built around DP.Shop with the current
            // time for both dates.
            OrderParameter _OP = new OrderParameter(DP.Shop, Now, Now, false, null, null);
            Sy.String OrderReply = MWS.Gethtml(_OP, Action, DP.AmazonOrderID);
            string _start = "<OrderStatus>";
            string _end = "</OrderStatus>";
            if (!string.IsNullOrEmpty(OrderReply) && OrderReply.Contains(_start) && OrderReply.Contains(_end))
            {
                return OrderReply.Mid(_start, _end);
            }
            else return string.Empty;
        }
        #endregion
        #endregion
    }
}
