/*
 * Provides the Amazon platform entry point for the collecting framework. It hands out the
 * singleton list-page and detail parsers, names the product id field Asin, and supplies the
 * table-creation SQL built from the Detail, Comment and Config types. It also maps URLs, task
 * modes and countries to page types and domains. Callers use GetPageTypeFormUrl or
 * GetPageTypeTaskMode to decide which parser receives a page.
 */
using System;
using System.Linq;
using Sy;
using Sy.Data;
using Sy.Net;
using Sy.Net.Data;
using Sy.Threading;
using Inf_Collecting;
using Inf_Amazon;



namespace Imp_Amazon
{
    public class Collecte : SingletonObject<Collecte>, INF_Collecte
    {
        public INF_ListPageSlover ListPageSlover
        { get { return SingletonOtherObject<ListPageSlover>.Instance; } }

        public INF_DetailSlover DetailSlover
        { get { return SingletonOtherObject<DetailSlover>.Instance; } }

        public string PidName
        { get { return "Asin"; } }

        public string PidAbbreviation
        { get { return "Asin"; } }

        public Platform Platform
        { get { return Platform.Amazon; } }

        public string CreateSQL
        { get { return CreateSQLBuilder<Detail, Comment, Config>.CreateSQL(); } }










        /// <summary>
        /// A URL containing "/dp/" in any letter case counts as a product page. Everything else is
        /// treated as a list, including URLs from other sites.
        /// </summary>
        public PageType GetPageTypeFormUrl(string URL)
        {
            if (URL.ToLower().Contains("/dp/")) return PageType.Detail;
            return PageType.List;
        }





        public bool CheckFormURL(string LowerUrl)
        {
            return LowerUrl.Contains("www.amazon.");
        }





        public Sy.Enum.Item[] GetSupportedTaskMode()
        {
            return Sy.Enum.GetItems<TaskMode>();
        }

        /// <summary>
        /// The list and store modes crawl listing pages, both import modes (Asin or URL lines)
        /// start from product pages; any other mode throws.
        /// </summary>
        public PageType GetPageTypeTaskMode(Sy.Enum.Item Mode)
        {
            switch ((TaskMode)(Int32)Mode)
            {
                case TaskMode.Amazon_List: return PageType.List;
                case TaskMode.Amazon_Shop: return PageType.List;
                case TaskMode.Amazon_ID: return PageType.Detail;
                case TaskMode.Amazon_Url: return PageType.Detail;
            }
            throw new NotSupportedException("本平台不支持的任务模式");
        }

        public Sy.Enum.Item[] GetAllCountry()
        {
            return Sy.Enum.GetItems<Country>();
        }

        public string GetDomainFromCountry(Sy.Enum.Item item)
        {
            Sy.Enum.Item<Country> country = (Sy.Enum.Item<Country>)item;
            // Underscores in the enum name become dots, so a member named co_uk yields the host
            // suffix co.uk.
            return string.Format("https://www.amazon.{0}/", country.Enum.ToString().Replace("_", "."));
        }




        /// <summary>
        /// Returns true when the line was imported, i.e. the import result is not null.
        /// </summary>
        public bool ImportDetail(Model_Task task, string str, Mod_GlobalVariables.LogSub uILog)
        {
            return !Detail.Import(task, str, uILog).IsNull();
        }

        /// <summary>
        /// No conversion is done: the target is copied into tempURL and false is returned.
        /// </summary>
        public bool ConvertUrl(Sy.String targetUrl, ref string tempURL)
        {
            tempURL = targetUrl;
            return false;
        }
    }
}
