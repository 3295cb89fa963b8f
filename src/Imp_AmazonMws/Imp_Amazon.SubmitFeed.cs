/*
 * Builds, signs and sends MWS requests and reads their XML replies into response classes. Gethtml
 * is the one place where network calls are made. It asks GetSortList for the action's parameters
 * in ordinal key order, then signs the method, host, path and query with HMAC-SHA256 using the
 * shop's secret key. It appends the signature and sends a GET or a POST, retrying through
 * Mod_HTTP.Try. Upload, UpdateResult and GetSubmitResult each call Gethtml and deserialize the
 * returned text, while the order and order-item classes map list pages and next-token pages that
 * share nested types. No state is kept between calls: every request reads its keys and ids from
 * the shop inside a fresh OrderParameter.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Xml;
using System.Xml.Serialization;
using Sy.Data;
using Inf_Amazon;

namespace Imp_Amazon
{
    /// <summary>
    /// 回应对象
    /// </summary>
    [XmlRoot(ElementName = "SubmitFeedResponse", Namespace = "http://mws.amazonaws.com/doc/2009-01-01/")]
    public class SubmitFeedResponse : XmlObject
    {
        /// <summary>
        /// Upload reads FeedSubmissionInfo.FeedSubmissionId through this property, so a reply
        /// missing either element counts as a failed submission.
        /// </summary>
        public Cls_SubmitFeedResult SubmitFeedResult { get; set; }

        public Cls_ResponseMetadata ResponseMetadata { get; set; }

        public partial class Cls_SubmitFeedResult
        {
            /// <summary>
            ///FeedSubmissionInfo
            /// </summary>
            public Cls_FeedSubmissionInfo FeedSubmissionInfo { get; set; }

            public partial class Cls_FeedSubmissionInfo
            {
                /// <summary>
                /// Id that is later passed to UpdateResult and GetSubmitResult to follow this feed.
                /// </summary>
                public string FeedSubmissionId { get; set; }
                public string FeedType { get; set; }
                public string SubmittedDate { get; set; }
                /// <summary>
                /// Status as text at submission time; it is not parsed or mapped to any enum here.
                /// </summary>
                public string FeedProcessingStatus { get; set; }

            }


        }

        public partial class Cls_ResponseMetadata
        {
            public string RequestId { get; set; }


        }
    
    }

    /// <summary>
    /// 回应对象
    /// </summary>    
    [XmlRoot(ElementName = "ListOrderItemsByNextTokenResponse", Namespace = "https://mws.amazonservices.com/Orders/2013-09-01")]
    public class Cls_ListOrderItemsResponseByNextToken : XmlObject
    {
        /// <summary>
        /// Reuses the types of the first-page reply, since a next-token page has the same shape
        /// under a different root element.
        /// </summary>
        public Cls_ListOrderItemsResponse.Cls_ListOrderItemsResult ListOrderItemsByNextTokenResult { get; set; }

        /// <summary>
        /// Uses the first-page metadata type, so code that reads RequestId works the same on either
        /// page.
        /// </summary>
        public Cls_ListOrderItemsResponse.Cls_ResponseMetadata ResponseMetadata { get; set; }

    }
    /// <summary>
    /// 回应对象
    /// </summary>    
    [XmlRoot(ElementName = "ListOrdersByNextTokenResponse", Namespace = "https://mws.amazonservices.com/Orders/2013-09-01")]
    public class ListOrdersResponseByNextToken : XmlObject
    {
        /// <summary>
        /// Reuses the types of the first-page reply, since a next-token page has the same shape
        /// under a different root element.
        /// </summary>
        public ListOrdersResponse.Cls_ListOrdersResult ListOrdersByNextTokenResult { get; set; }

        public ListOrdersResponse.Cls_ResponseMetadata ResponseMetadata { get; set; }

    }

    /// <summary>
    /// 回应对象
    /// </summary>    
    [XmlRoot(ElementName = "ListOrdersResponse", Namespace = "https://mws.amazonservices.com/Orders/2013-09-01")]
    public class ListOrdersResponse : XmlObject
    {
        /// <summary>
        /// Left null when the reply has no ListOrdersResult element.
        /// </summary>
        public Cls_ListOrdersResult ListOrdersResult { get; set; }

        public Cls_ResponseMetadata ResponseMetadata { get; set; }

        public partial class Cls_ListOrdersResult
        {
            /// <summary>
            /// When set, further pages are fetched with ListOrdersByNextToken.
            /// </summary>
            public string NextToken { get; set; }
            /// <summary>
            /// Wrapper element around the repeated Order entries.
            /// </summary>
            public Cls_Orders Orders { get; set; }
            /// <summary>
            /// Kept as the raw text from the reply, not parsed to a date.
            /// </summary>
            public string CreatedBefore { get; set; }


            public partial class Cls_Orders
            {


                /// <summary>
                ///OrderItem
                /// </summary>
                [System.Xml.Serialization.XmlElement("Order")]
                public System.Collections.Generic.List<OrderItem> Order { get; set; }

                /// <summary>
                /// 这个类就是表示订单，在需要赋值的初始化，根据自己需要对应键值
                /// </summary>
                public partial class OrderItem
                {
                    /// <summary>
                    /// Every order field is kept as the raw element text. Dates, flags such as
                    /// IsPrime and numbers must be parsed by the caller, and an element missing
                    /// from the reply leaves its property null.
                    /// </summary>
                    public string LatestShipDate { get; set; }
                    public string OrderType { get; set; }
                    public string PurchaseDate { get; set; }
                    public string LastUpdateDate { get; set; }
                    public string AmazonOrderId { get; set; }
                    public string BuyerEmail { get; set; }
                    public string IsReplacementOrder { get; set; }
                    public string ShipServiceLevel { get; set; }
                    public string OrderStatus { get; set; }
                    public string SalesChannel { get; set; }
                    public string ShippedByAmazonTFM { get; set; }
                    public string IsBusinessOrder { get; set; }
                    public string LatestDeliveryDate { get; set; }
                    /// <summary>
                    /// Typed as a nested class because the element has child elements rather than
                    /// text.
                    /// </summary>
                    public Cls_PaymentMethodDetails PaymentMethodDetails { get; set; }
                    public string BuyerName { get; set; }
                    public string EarliestDeliveryDate { get; set; }
                    /// <summary>
                    /// Currency and amount stay as separate strings; Amount is not converted to a
                    /// number here.
                    /// </summary>
                    public Cls_OrderTotal OrderTotal { get; set; }
                    public string IsPremiumOrder { get; set; }
                    public string EarliestShipDate { get; set; }
                    public string MarketplaceId { get; set; }
                    public string FulfillmentChannel { get; set; }
                    public string PaymentMethod { get; set; }
                    /// <summary>
                    /// Null when the reply has no ShippingAddress element for this order.
                    /// </summary>
                    public Cls_ShippingAddress ShippingAddress { get; set; }
                    public string IsPrime { get; set; }
                    public string ShipmentServiceLevelCategory { get; set; }


                    public partial class Cls_PaymentMethodDetails
                    {
                        public string PaymentMethodDetail { get; set; }



                    }

                    public partial class Cls_OrderTotal
                    {
                        public string CurrencyCode { get; set; }
                        public string Amount { get; set; }



                    }

                    public partial class Cls_ShippingAddress
                    {
                        public string City { get; set; }
                        public string County { get; set; }
                        public string District { get; set; }
                        public string AddressType { get; set; }
                        public string PostalCode { get; set; }
                        /// <summary>
                        /// The lower-case first letter must match the element name exactly.
                        /// XmlSerializer matches names by case, so renaming this property would
                        /// stop the value from being read.
                        /// </summary>
                        public string isAddressSharingConfidential { get; set; }
                        public string StateOrRegion { get; set; }
                        public string Phone { get; set; }
                        public string CountryCode { get; set; }
                        public string Name { get; set; }
                        public string AddressLine1 { get; set; }
                        public string AddressLine2 { get; set; }
                        public string AddressLine3 { get; set; }


                    }

                }

            }


        }

        public partial class Cls_ResponseMetadata
        {
            public string RequestId { get; set; }


        }
    }

    /// <summary>
    /// Static request helpers that share no state. GetSubmitResult and UpdateResult need an id that
    /// an earlier Upload call returned.
    /// </summary>
    public class MWS
    {

        /// <summary>
        /// 库存维护数据上传
        /// </summary>
        /// <param name="xml"></param>
        /// <returns></returns>
        public static INF_Mws.Result Upload(String xml, String FeedType, Imp_ShopInfo shop,out String FeedSubmissionId)
        {
            // Starts as the failure value and becomes Successed only after an id is read from a
            // parsed reply.
            INF_Mws.Result result = INF_Mws.Result.UploadBasicProFaile;
            FeedSubmissionId =null;
            // Both time bounds are set to now, but the SubmitFeed branch of GetSortList sends
            // neither of them, so only the shop affects the request.
            OrderParameter OP = new OrderParameter(shop, DateTime.Now, DateTime.Now, true);
            // The xml is the body that is hashed and posted, and FeedType travels in the last
            // argument.
            string html = Gethtml(OP, "SubmitFeed", "", "", "", xml, FeedType);
            SubmitFeedResponse feedsubmit = new SubmitFeedResponse();
            try
            {
                using (StringReader stringReader = new StringReader(html))
                {
                    // Deserialize throws when the root is not SubmitFeedResponse in its namespace,
                    // which moves control to the catch.
                    XmlSerializer xmlSerializer = new XmlSerializer(typeof(SubmitFeedResponse));
                    feedsubmit = xmlSerializer.Deserialize(stringReader) as SubmitFeedResponse;
                    // A parsed reply without a result or info element throws a
                    // NullReferenceException here, which the catch also treats as failure.
                    FeedSubmissionId = feedsubmit.SubmitFeedResult.FeedSubmissionInfo.FeedSubmissionId;
                    result = INF_Mws.Result.Successed;
                }
            }
            catch
            {
                // A null feedsubmit marks the reply as unparsed, so the error-reply parse below is
                // tried on the same text.
                feedsubmit = null;
            }
            // When the reply is an error response, FeedSubmissionId is set to the request id from
            // it, while the result still reports failure, so callers must check the result before
            // using the id.
            if (feedsubmit == null)
            {
                try
                {
                    using (StringReader stringReader = new StringReader(html))
                    {
                        // Reads the same text again as an error reply, from a fresh StringReader
                        // because the first reader was consumed.
                        XmlSerializer xmlSerializer = new XmlSerializer(typeof(ErrorResponse));
                        ErrorResponse error = xmlSerializer.Deserialize(stringReader) as ErrorResponse;
                        FeedSubmissionId = error.RequestID; 
                    }
                }
                catch
                {
                    // When neither shape matches, the caller gets a null id along with the failure
                    // result.
                    FeedSubmissionId = null;
                }
            }
            return result;

        }

        /// <summary>
        /// 查询上传结果
        /// </summary>
        /// <param name="FeedSubmissionId"></param>
        /// <returns></returns>
        public static  String UpdateResult(string FeedSubmissionId, Imp_ShopInfo shop,DateTime Time)
        {          
            
            // The submission list is searched from one hour before to one hour after Time; for
            // Time 10:00 the window is 09:00 to 11:00.
            DateTime FromDate = Time.AddHours(-1);
            DateTime ToDate = Time.AddHours(1);
            // The window goes in as the creation bounds; GetSortList sends them in UTC as
            // SubmittedFromDate and SubmittedToDate.
            OrderParameter OP = new OrderParameter(shop, FromDate, ToDate, true);
            string html = Gethtml(OP, "GetFeedSubmissionList", "", "", "", "", "");
            GetFeedSubmissionListResponse fResonse = new GetFeedSubmissionListResponse();

            try
            {
                using (StringReader stringReader = new StringReader(html))
                {
                    XmlSerializer xmlSerializer = new XmlSerializer(typeof(GetFeedSubmissionListResponse));
                    fResonse = xmlSerializer.Deserialize(stringReader) as GetFeedSubmissionListResponse;

                }
            }
            catch//链接发生问题，无法回复请求
            {
                // Any parse failure returns this fixed text instead of a status, so callers must
                // tell it apart from real status values.
                return "查询失败";

            }
            // Linear scan over the returned submissions; the first entry with an equal id decides
            // the status.
            foreach (var info in fResonse.GetFeedSubmissionListResult.FeedSubmissionInfo)
            {
                if (info.FeedSubmissionId == FeedSubmissionId)
                {
                    return info.FeedProcessingStatus;
                }
            }
            // An empty string means the id was not among the submissions returned for the window,
            // which differs from the failure text above.
            return "";
        }


        /// <summary>
        /// 查询提交答案
        /// </summary>
        /// <param name="FeedSubmissionId"></param>
        /// <returns></returns>
        public static bool GetSubmitResult(string FeedSubmissionId,out string outmessage, Imp_ShopInfo shop)
        {
            OrderParameter OP = new OrderParameter(shop, DateTime.Now, DateTime.Now, true);

            // The submission id is passed in the FeedType position, and GetSortList sends that
            // argument as FeedSubmissionId for this action.
            string html = Gethtml(OP, "GetFeedSubmissionResult", "", "", "", "", FeedSubmissionId);

            Cls_AmazonEnvelope Envelope = new Cls_AmazonEnvelope();

            try
            {
                using (StringReader stringReader = new StringReader(html))
                {
                    XmlSerializer xmlSerializer = new XmlSerializer(typeof(Cls_AmazonEnvelope));
                    Envelope = xmlSerializer.Deserialize(stringReader) as Cls_AmazonEnvelope;

                }
            }
            catch//链接发生问题，无法回复请求
            {
                // A reply that is not a parsable envelope, such as an error reply, ends here with
                // false and the fixed failure text.
                outmessage = "查询失败";
                return false;
              

            }
            // Reset before collecting, so each result's text is appended to an empty string.
            outmessage = "";
            string Amazonsku = "";
            // With no Message list, or an empty one, the method skips to the final false with an
            // empty outmessage.
            if (Envelope.Message !=null && Envelope.Message.Count >0)
            {
                // Stays true only if no message in the envelope has any Result entry.
                bool Noresult = true;
                foreach (var message in Envelope.Message)
                {
                    if (message.ProcessingReport.Result != null && message.ProcessingReport.Result.Count > 0)
                    {
                        Noresult = false;
                        foreach (var result in message.ProcessingReport.Result)
                        {
                           // Each result adds one block of code, message id and description, ended
                           // by CRLF; two results give two blocks in their reply order.
                           outmessage = outmessage+result.ResultCode + "：MessageID:" + result.MessageID +
                                "\r\nResultDescription:" +result.ResultDescription+ "\r\n";
                            // A result without AdditionalInfo adds an empty SKU.
                            Amazonsku = Amazonsku + "\"" + result.AdditionalInfo?.SKU + "\",";

                        }
                    }
                }
                // Messages exist but none carries results, so a fixed text and true are returned.
                if (Noresult)
                {
                    outmessage = "No Result";
                    return true;
                }

            }
           
            // Reached when results were collected or when there were no messages; outmessage then
            // holds the collected text or stays empty.
            return false;
        }






        /// <summary>
        /// Ordinal comparer that sets the parameter order used when the request is signed.
        /// </summary>
        public class ComparerString : SingletonObject<ComparerString>, IComparer<String>
        {
            /// <summary>
            /// Ordinal comparison orders by UTF-16 code unit. For example, "AWSAccessKeyId" sorts
            /// before "Action" because 'W' (0x57) is lower than 'c' (0x63).
            /// </summary>
            public int Compare(String x, String y)
            {
                return String.CompareOrdinal(x, y);
            }
        }
        /// <summary>
        /// Builds the parameter set for one action. Keys can be added in any order because the
        /// comparer keeps them sorted, and an action matching no branch gets only the common keys.
        /// </summary>
        private static SortedList<string, string> GetSortList(OrderParameter OP, string action, string AmazonID = "",string Asin="", string NextToken = "", string ContentMD5Value = "", string FeedType = "")
        {

            // Each credential is trimmed, so surrounding spaces do not enter the signed text or
            // the query.
            string Access = OP.Shop.MarketPlace.AwsAccessKey.Trim();
            string Merchant = OP.Shop.SellerID.Trim();
            string token = OP.Shop.MwsAuthToken.Trim();
            // An auth token without the "amzn.mws." prefix gets it added; an empty token leaves
            // MWSAuthToken out of the request.
            if(!String.IsNullOrEmpty(token))
            {
                if(!token.StartsWith("amzn.mws."))
                {
                    // For example, a token "abc" becomes "amzn.mws.abc", and one that already has
                    // the prefix is left unchanged.
                    token = "amzn.mws." + token;
                }
            }
            string Marketplace = OP.Shop.MarketPlace.ID.Trim();

            // All times are sent as UTC with invariant formatting, so the local culture and time
            // zone do not change the signed text.
            var UtcTime = System.DateTime.UtcNow.ToString("yyyy-MM-ddTHH:mm:ssZ", System.Globalization.DateTimeFormatInfo.InvariantInfo);
            // Local times are converted to UTC first; ToUniversalTime treats a DateTime of
            // Unspecified kind as local.
            string CreateAfterTime = OP.CreateAfterTime.ToUniversalTime().ToString("yyyy-MM-ddTHH:mm:ssZ", System.Globalization.DateTimeFormatInfo.InvariantInfo);
            string CreateBeforeTime = OP.CreateBeforeTime.ToUniversalTime().ToString("yyyy-MM-ddTHH:mm:ssZ", System.Globalization.DateTimeFormatInfo.InvariantInfo);

            // Keys must be ordered by ordinal byte order, not by culture rules, because the signed
            // string lists parameters in this order; for example "SellerId" must sort before
            // "SignatureMethod", and capitals sort before lower case.
            var SortList = new SortedList<string, string>(SingletonOtherObject<ComparerString>.Instance);

            // Indexer assignment replaces any existing value, so setting a key twice keeps the
            // last value instead of throwing.
            SortList["AWSAccessKeyId"] = Access;
            SortList["Action"] = action;
            if (action == "ListOrders")
            {
             
            
                SortList["MarketplaceId.Id.1"] = Marketplace;
                // With Current set, only orders updated after the start time are listed and the
                // end time is ignored; otherwise both creation bounds are sent.
                if (OP.Current)
                {
                    SortList["LastUpdatedAfter"] = CreateAfterTime;
                }
                else
                {
                   
                    SortList["CreatedAfter"] = CreateAfterTime;
                    SortList["CreatedBefore"] = CreateBeforeTime;
                }
              
            }
            else if (action == "ListOrdersByNextToken")
            {
                // The token alone picks the next page; no marketplace or dates are sent with it.
                SortList["NextToken"] = NextToken;
            }
            else if (action == "ListOrderItems")
            {
                // The id is sent as given; an empty id still adds the key, with an empty value.
                SortList["AmazonOrderId"] = AmazonID;
            }
            else if (action == "ListOrderItemsByNextToken")
            {
                SortList["NextToken"] = NextToken;

            }
            else if (action == "GetMatchingProduct")
            {
                // Only the first ASIN slot is filled, so one product is asked for per call.
                SortList["ASINList.ASIN.1"] = Asin;
                SortList["MarketplaceId"] = Marketplace;

            }
            else if (action == "GetOrder")
            {
                SortList["AmazonOrderId.Id.1"] = AmazonID;
            }
            else if (action == "SubmitFeed")
            {
                // Must equal the Content-MD5 header that Gethtml sets for the same body.
                SortList["ContentMD5Value"] = ContentMD5Value;
                SortList["FeedType"] = FeedType;
                SortList["MarketplaceIdList.Id.1"] = Marketplace;
                // Set to "false" so the feed only updates the listed items instead of replacing
                // the whole inventory.
                SortList["PurgeAndReplace"] = "false";
            }
            else if (action== "GetFeedSubmissionList")
            {
                // Up to 100 submissions in the window are returned; a submission beyond that is
                // not found by UpdateResult.
                SortList["MaxCount"] = "100";
                // These bounds come from OrderParameter's creation times, which UpdateResult fills
                // with its plus-or-minus one hour window.
                SortList["SubmittedFromDate"] = CreateAfterTime;
                SortList["SubmittedToDate"] = CreateBeforeTime;


            }
            else if (action == "GetFeedSubmissionResult")
            {
                // This action carries the submission id in the FeedType argument; GetSubmitResult
                // passes the id in that position.
                SortList["FeedSubmissionId"] = FeedType;

            }

            if (!String.IsNullOrEmpty(token))
                SortList["MWSAuthToken"] = token;
            // These values are part of the signed string and declare the HMAC-SHA256, version 2
            // signing that Gethtml performs.
            SortList["SignatureMethod"] = "HmacSHA256";
            SortList["SignatureVersion"] = "2";
            // Taken from the clock at build time, so each call yields a different signed string.
            SortList["Timestamp"] = UtcTime;
 

            // Feed actions name the seller as Merchant and use the 2009-01-01 version; the others
            // use SellerId, with the 2011-10-01 version only when an ASIN is given.
            if (action == "SubmitFeed" || action== "GetFeedSubmissionList" || action== "GetFeedSubmissionResult")
            {
                SortList["Version"] = "2009-01-01";
                SortList["Merchant"] = Merchant;
            }
            else
            {
                SortList["SellerId"] = Merchant;
                // An empty Asin selects the orders version. With an ASIN, 2011-10-01 matches the
                // products path that Gethtml chooses for the same case.
                if (Asin == "")
                {
                    SortList["Version"] = "2013-09-01";
                }
                else
                {
                    SortList["Version"] = "2011-10-01";
                }
            }


            // Signature is not in the list yet; Gethtml adds it after signing this exact set.
            return SortList;
        }
    

    
      
        /// <summary>
        /// 获取链接的Html
        /// </summary>
        /// <param name="Action">Action   ?ListMarketplaceParticipations  订单列表 GetMatchingProductForId</param>
        /// <param name="AmazonID">Amazon订单ID</param>
        /// <param name="FeedType">上传 状态类型</param>
        /// <param name="xml">上传Xml</param>
        /// <param name="Asin">Asin</param>
        /// <returns></returns>
        public static  String Gethtml
          (  OrderParameter OP, string action,string AmazonID = "", string Asin="", string NextToToken = "", string xml="", string FeedType = "")
        {
            // The secret key is used only as the HMAC key and is never placed in the query.
            string SecretKey = OP.Shop.MarketPlace.SecretKey.Trim();

            string URL = OP.Shop.MarketPlace.URL.Trim();                 
                             
            string path = "";
            string httpMethod = "";
            SortedList<string, string> SortList;

            // The hash is taken over the UTF-8 bytes of the body and sent both as the
            // ContentMD5Value parameter and as the Content-MD5 header, so the body posted must be
            // exactly these bytes; for requests with no body it is the hash of zero bytes.
            byte[] bytes = System.Text.Encoding.UTF8.GetBytes(xml);
            // For actions without a body the xml is empty, so the hash is that of zero bytes.
            System.IO.MemoryStream stream = new System.IO.MemoryStream(bytes);
            System.Security.Cryptography.MD5CryptoServiceProvider provider = new System.Security.Cryptography.MD5CryptoServiceProvider();
            byte[] buffer = provider.ComputeHash(stream);
            // Base64 of the 16-byte MD5 digest, which gives a 24-character string.
            string ContentMD5Value = Convert.ToBase64String(buffer);
            // Feed actions are sent by POST to the root path and use the feed API version; all
            // other actions are sent by GET to the orders path, or to the products path when an
            // ASIN is given.
            if (action == "SubmitFeed" || action== "GetFeedSubmissionList" || action== "GetFeedSubmissionResult")
            {
                httpMethod = "POST";
                path = "/";
               
            
                // Only feed actions pass the hash and the FeedType argument on to GetSortList.
                SortList = GetSortList(OP, action, AmazonID, Asin, NextToToken, ContentMD5Value, FeedType);
            }
            else
            {
                httpMethod = "GET";
                path = "/Orders/2013-09-01";
                if (Asin !="")
                {
                    path = "/Products/2011-10-01";
                }
                // All three branches pass an empty hash and FeedType; only the last one, taken
                // when both AmazonID and Asin are set, also drops the next token.
                if (AmazonID =="")
                {
                    SortList = GetSortList(OP, action, AmazonID, Asin, NextToToken, "", "");
                }
                else if(Asin=="")
                {
                    SortList = GetSortList(OP, action, AmazonID, Asin, NextToToken, "", "");
                }
                else
                {
                    SortList = GetSortList(OP, action, AmazonID, Asin,"", "", "");
                }
            }
            
            //拼签名字符串
            var PostAddresssb = new System.Text.StringBuilder();
            // The string to sign is method, lower-cased host, path and encoded query, each
            // separated by a newline, in this exact order.
            PostAddresssb.Append(httpMethod); // 签名字符串需要某些元素
            PostAddresssb.Append("\n");
            // The host is lower-cased only in the signed text; the request URL below uses it as
            // configured.
            PostAddresssb.Append(URL.ToLower());
            PostAddresssb.Append("\n");
            PostAddresssb.Append(path);
            PostAddresssb.Append("\n");
            var Parameterssb = new System.Text.StringBuilder();

            // Pairs come out in comparer order, so this query matches the one the server rebuilds.
            // Values are URL-encoded, while keys are appended as they are.
            foreach (var pair in SortList)
            {
                if (Parameterssb.Length > 0)
                {
                    Parameterssb.Append('&');
                }
                Parameterssb.Append(pair.Key + "=" + Sy.Text.Encode.Url_Encode(pair.Value));
            }
            PostAddresssb.Append(Parameterssb.ToString());
            // The HMAC key is the UTF-8 bytes of the trimmed secret key.
            var Sign = new System.Security.Cryptography.HMACSHA256(Sy.Text.Encoding.UTF8.GetBytes(SecretKey));
            //准备签名
            var PostBytes = Sy.Text.Encoding.UTF8.GetBytes(PostAddresssb.ToString());

            //签名结果  SHA_64
            var SignatureBytes = Sign.ComputeHash(PostBytes);

            //得到签名
            SortList["Signature"] = Sy.Text.Encode.Base64_Encode(SignatureBytes);
            //拼URl
            PostAddresssb.Length = 0;
            // The query is rebuilt with Signature included in sorted position. Because a prefix
            // sorts first, Signature lands after SellerId and before SignatureMethod.
            foreach (var pair in SortList)
            {
                if (PostAddresssb.Length > 0)
                {
                    PostAddresssb.Append('&');
                }
                PostAddresssb.Append(pair.Key + "=" + Sy.Text.Encode.Url_Encode(pair.Value));
            }


            // The signed query is appended for POST as well, so the parameters travel in the URL
            // and the body carries only the xml.
            string url = "https://" + URL + path + "?" + PostAddresssb.ToString();

            //得到Html
            string html = "";

            // Feed actions were given POST above, so only they reach this branch and send a body.
            if (httpMethod== "POST")
            {
                // The predicate given to Try accepts a reply only when it is non-empty and
                // contains no RequestThrottled text.
                html= Sy.Net.Mod_HTTP.Try(() => Sy.Net.Mod_HTTP.Post(url, xml, 
                    null, null, "Mozilla/5.0 (Windows NT 10.0; WOW64) AppleWebKit/537.36 (KHTML, like Gecko) Chrome/70.0.3538.25 Safari/537.36 Core/1.70.3676.400 QQBrowser/10.4.3505.400", null, "text/html,application/xhtml+xml,application/xml;q=0.9,image/webp,image/apng,*/*;q=0.8",
                    false,true, null, OP.Shop.MarketPlace.Encoding, (Req) =>
                    {
                        // Carries the same hash as the ContentMD5Value parameter, computed over
                        // the same UTF-8 bytes of xml.
                        Req.Headers["Content-MD5"] = ContentMD5Value;
                        Req.UserAgent = "x-amazon-user-agent: AmazonJavascriptScratchpad/1.0 (Language=Javascript)";
                        // Marks the posted feed body as XML.
                        Req.ContentType = "text/xml";

                    }), 5,(htmltemp) => { return !String.IsNullOrEmpty(htmltemp)&& !htmltemp.Contains("RequestThrottled"); });

           }
           else
            {
                // GET requests send no body and set no extra headers, so the request callback is
                // null; the same acceptance predicate applies.
                html = Sy.Net.Mod_HTTP.Try(() => Sy.Net.Mod_HTTP.Get(url, null, null,
                    "Mozilla/5.0 (Windows NT 10.0; WOW64) AppleWebKit/537.36 (KHTML, like Gecko) Chrome/70.0.3538.25 Safari/537.36 Core/1.70.3676.400 QQBrowser/10.4.3505.400", null, "text/html,application/xhtml+xml,application/xml;q=0.9,image/webp,image/apng,*/*;q=0.8",
                    false, true, null, OP.Shop.MarketPlace.Encoding, null),5,(htmltemp) => { return !String.IsNullOrEmpty(htmltemp) && !htmltemp.Contains("RequestThrottled"); });

            }

            // Returns the raw text; each caller parses it and treats a failed parse as a failed
            // request.
            return html;
        }
    }

    /// <summary>
    /// 回应对象
    /// </summary>
    [XmlRoot(ElementName = "ListOrderItemsResponse", Namespace = "https://mws.amazonservices.com/Orders/2013-09-01")]
    public class Cls_ListOrderItemsResponse : XmlObject
    {
        /// <summary>
        /// Left null when the reply has no ListOrderItemsResult element.
        /// </summary>
        public Cls_ListOrderItemsResult ListOrderItemsResult { get; set; }

        public Cls_ResponseMetadata ResponseMetadata { get; set; }

        public partial class Cls_ListOrderItemsResult
        {
            /// <summary>
            /// When set, further items are fetched with ListOrderItemsByNextToken.
            /// </summary>
            public string NextToken { get; set; }
            /// <summary>
            /// Wrapper element around the repeated OrderItem entries.
            /// </summary>
            public Cls_OrderItems OrderItems { get; set; }
            /// <summary>
            /// Order these items belong to, as sent back by the service.
            /// </summary>
            public string AmazonOrderId { get; set; }

            public partial class Cls_OrderItems
            {

                /// <summary>
                /// Repeated OrderItem elements are read straight into this list without a wrapping
                /// element.
                /// </summary>
                [XmlElement("OrderItem")]
                public System.Collections.Generic.List<OrderItemItem> OrderItem { get; set; }

                public partial class OrderItemItem
                {
                    public Cls_BuyerCustomizedInfo BuyerCustomizedInfo { get; set; }
                    /// <summary>
                    /// Quantities stay as text and must be parsed by the caller; a missing element
                    /// leaves the property null.
                    /// </summary>
                    public string QuantityOrdered { get; set; }
                    public string Title { get; set; }
                    public string Url { get; set; }
                    /// <summary>
                    /// Each money field is a nested class holding currency and amount as separate
                    /// strings, not a number.
                    /// </summary>
                    public Cls_ShippingTax ShippingTax { get; set; }
                    public Cls_PromotionDiscount PromotionDiscount { get; set; }
                    public string ConditionId { get; set; }
                    public string IsGift { get; set; }
                    public string ASIN { get; set; }
                    public string SellerSKU { get; set; }
                    public string OrderItemId { get; set; }
                    public Cls_ShippingDiscountTax ShippingDiscountTax { get; set; }
                    public string IsTransparency { get; set; }
                    /// <summary>
                    /// Typed as a nested class because the element has child elements.
                    /// </summary>
                    public Cls_ProductInfo ProductInfo { get; set; }
                    public string QuantityShipped { get; set; }
                    public Cls_ShippingPrice ShippingPrice { get; set; }
                    public string ConditionSubtypeId { get; set; }
                    public Cls_ItemPrice ItemPrice { get; set; }
                    public Cls_ItemTax ItemTax { get; set; }
                    public Cls_ShippingDiscount ShippingDiscount { get; set; }
                    public Cls_PromotionDiscountTax PromotionDiscountTax { get; set; }


                    public partial class Cls_BuyerCustomizedInfo
                    {
                        public string CustomizedURL { get; set; }



                    }

                    public partial class Cls_ShippingTax
                    {
                        public string CurrencyCode { get; set; }
                        public string Amount { get; set; }



                    }

                    public partial class Cls_PromotionDiscount
                    {
                        public string CurrencyCode { get; set; }
                        public string Amount { get; set; }



                    }

                    public partial class Cls_ShippingDiscountTax
                    {
                        public string CurrencyCode { get; set; }
                        public string Amount { get; set; }



                    }

                    public partial class Cls_ProductInfo
                    {
                        public string NumberOfItems { get; set; }



                    }

                    public partial class Cls_ShippingPrice
                    {
                        public string CurrencyCode { get; set; }
                        public string Amount { get; set; }



                    }

                    public partial class Cls_ItemPrice
                    {
                        public string CurrencyCode { get; set; }
                        public string Amount { get; set; }



                    }

                    public partial class Cls_ItemTax
                    {
                        public string CurrencyCode { get; set; }
                        public string Amount { get; set; }



                    }

                    public partial class Cls_ShippingDiscount
                    {
                        public string CurrencyCode { get; set; }
                        public string Amount { get; set; }



                    }

                    public partial class Cls_PromotionDiscountTax
                    {
                        public string CurrencyCode { get; set; }
                        public string Amount { get; set; }



                    }

                }

            }


        }

        public partial class Cls_ResponseMetadata
        {
            /// <summary>
            /// Id of this request as sent back by the service, kept as text.
            /// </summary>
            public string RequestId { get; set; }


        }
    }
}
