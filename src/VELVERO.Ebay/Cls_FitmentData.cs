/*
 * Holds one parsed fitment lookup response. It carries the status, the property metadata, the
 * vehicle rows and the paging figures. Through the IFitmentData interface, each row's list-valued
 * fields are flattened to single strings. The paging shortcuts read through the nested PageInfo
 * object.
 */
using System.Collections.Generic;

using Inf_Ebay;

using Sy.Data;

namespace VELVERO
{
    internal class Cls_FitmentData : JsonObject<Cls_FitmentData>, IFitmentData
    {
        /// <summary>
        /// Each Imp_subData row is cast to its interface view. If Data is null, the ConvertAll call
        /// throws a NullReferenceException instead of returning an empty list.
        /// </summary>
        System.Collections.Generic.List<IFitmentData.ICls_data> IFitmentData.Data =>
            Data.ConvertAll( o => ( IFitmentData.ICls_data )o );

        public class Cls_Status
        {
            public int Id { get; set; }

            public string Name { get; set; }
        }

        public Cls_Status Status { get; set; } = null;

        public class Imp_subData : IFitmentData.ICls_data
        {
            public List<string> Trim { get; set; }

            public List<string> Engine { get; set; }

            public List<string> FitmentComments { get; set; }

            public List<string> Model { get; set; }

            public List<string> Year { get; set; }

            public List<string> Make { get; set; }

            /// <summary>
            /// Only the first element is kept. For example, Year ["2007"] yields "2007", a row with
            /// three FitmentComments exposes only the first, and a null or empty list yields
            /// string.Empty.
            /// </summary>
            public string FirstOrEmpty(List<string> list) => list == null || list.Count <= 0 ? string.Empty : list[ 0 ];

            string IFitmentData.ICls_data.Trim => FirstOrEmpty( Trim );
            string IFitmentData.ICls_data.Engine => FirstOrEmpty( Engine );
            string IFitmentData.ICls_data.FitmentComments => FirstOrEmpty( FitmentComments );
            string IFitmentData.ICls_data.Model => FirstOrEmpty( Model );
            string IFitmentData.ICls_data.Year => FirstOrEmpty( Year );
            string IFitmentData.ICls_data.Make => FirstOrEmpty( Make );
        }

        public bool NoCompatibilityBySpec { get; set; }

        public bool HsnTsnExpansion { get; set; }

        public List<string> PropertyNames { get; set; }

        public List<int> PropertyTypes { get; set; }

        public List<string> DisplayNames { get; set; }

        public List<Imp_subData> Data { get; set; }

        public List<string> Errors { get; set; }

        public bool UniqueVehicle { get; set; }

        public List<string> FitsDiag { get; set; }

        public class Cls_PageInfo
        {
            public int CurrentPageNo { get; set; }

            public int TotalRecordCount { get; set; }

            public int TotalPageCount { get; set; }

            public int PageRecordCount { get; set; }
        }

        public Cls_PageInfo PageInfo { get; set; }

        /// <summary>
        /// These four properties read PageInfo directly. They therefore throw a
        /// NullReferenceException when the response carried no PageInfo.
        /// </summary>
        public int CurrentPageNo => PageInfo.CurrentPageNo;
        public int TotalRecordCount => PageInfo.TotalRecordCount;
        public int TotalPageCount => PageInfo.TotalPageCount;
        public int PageRecordCount => PageInfo.PageRecordCount;
    }
}
