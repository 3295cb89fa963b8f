using System.Collections.Generic;
using System.Xml.Serialization;

namespace Imp_Amazon
{
    /// <summary>
    /// 错误回应: the reply of a feed request that MWS refused.
    /// </summary>
    [XmlRoot(ElementName = "ErrorResponse", Namespace = "http://mws.amazonaws.com/doc/2009-01-01/")]
    public class ErrorResponse : XmlObject
    {
        public string RequestID { get; set; }
    }

    /// <summary>
    /// 回应对象: the feeds submitted in a time range, each with its processing status.
    /// </summary>
    [XmlRoot(ElementName = "GetFeedSubmissionListResponse", Namespace = "http://mws.amazonaws.com/doc/2009-01-01/")]
    public class GetFeedSubmissionListResponse : XmlObject
    {
        public Cls_GetFeedSubmissionListResult GetFeedSubmissionListResult { get; set; }

        public SubmitFeedResponse.Cls_ResponseMetadata ResponseMetadata { get; set; }

        public partial class Cls_GetFeedSubmissionListResult
        {
            /// <summary>
            /// Repeated FeedSubmissionInfo elements, of the same shape as in a SubmitFeed reply;
            /// empty when the range holds none.
            /// </summary>
            [XmlElement("FeedSubmissionInfo")]
            public List<SubmitFeedResponse.Cls_SubmitFeedResult.Cls_FeedSubmissionInfo> FeedSubmissionInfo { get; set; } = new List<SubmitFeedResponse.Cls_SubmitFeedResult.Cls_FeedSubmissionInfo>();
        }
    }

    /// <summary>
    /// 处理报告: the processing report of a feed (GetFeedSubmissionResult), one Result per message
    /// with an error or a warning.
    /// </summary>
    [XmlRoot(ElementName = "AmazonEnvelope")]
    public class Cls_AmazonEnvelope : XmlObject
    {
        [XmlElement("Message")]
        public List<Cls_Message> Message { get; set; }

        public partial class Cls_Message
        {
            public string MessageID { get; set; }
            public Cls_ProcessingReport ProcessingReport { get; set; }

            public partial class Cls_ProcessingReport
            {
                [XmlElement("Result")]
                public List<Cls_Result> Result { get; set; }

                public partial class Cls_Result
                {
                    public string MessageID { get; set; }
                    public string ResultCode { get; set; }
                    public string ResultDescription { get; set; }
                    public Cls_AdditionalInfo AdditionalInfo { get; set; }

                    public partial class Cls_AdditionalInfo
                    {
                        public string SKU { get; set; }
                    }
                }
            }
        }
    }
}
