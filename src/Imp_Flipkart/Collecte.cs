/*
 * Adapts the Flipkart site to the collecting framework. It recognises Flipkart URLs and maps task
 * modes and URLs to list or detail page types. It builds a site root from a Country enum member
 * and queues single product URLs typed in by the user. Parsing is handed to the list-page and
 * detail solvers, which the two properties expose as shared instances.
 */
using Inf_Collecting;
using Inf_Flipkart;
using Mod_GlobalVariables;
using Sy;
using Sy.Threading;
using Sy.UI.Common;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Imp_Flipkart
{
    public class Collecte : SingletonObject<Collecte>, INF_Collecte
    {
        public INF_ListPageSlover ListPageSlover => SingletonOtherObject<ListPageSlover>.Instance;
        public INF_DetailSlover DetailSlover => SingletonOtherObject<DetailSlover>.Instance;
        public string PidName => "URL";
        public string PidAbbreviation => "URL";
        public Platform Platform => Platform.Flipkart;

        public string CreateSQL => Sy.Data.SqlObject<Detail>.GetCreateSQL();

        public bool CheckFormURL(string LowerUrl)
        {
            // Expects an already lower-cased URL; any host containing ".flipkart." passes,
            // whatever its subdomain or country suffix.
            return LowerUrl.Contains(".flipkart.");
        }

        public bool CheckFromTaskMode(TaskMode TaskMode)
        {
            // Only List and Detail are accepted; any other TaskMode value gives false.
            return new List<TaskMode> { TaskMode.List, TaskMode.Detail }.Contains(TaskMode);
        }

        public Sy.Enum.Item[] GetAllCountry()
        {
            return Sy.Enum.GetItems<Country>();
        }

        public string GetDomainFromCountry(Sy.Enum.Item item)
        {
            var countryItem = item as Sy.Enum.Item<Country>;
            return @"https://" + countryItem.Enum.ToString().Replace("_", ".") + "/";
        }

        public PageType GetPageTypeFormUrl(string URL)
        {
            // A URL containing "/p/" is a detail page; every other string, empty included, is
            // treated as a list page.
            var detailMarker = @"/p/";
            if (URL.Contains(detailMarker))
            {
                return PageType.Detail;
            }
            else
            {
                return PageType.List;
            }
        }

        public PageType GetPageTypeTaskMode(TaskMode TaskMode)
        {
            switch (TaskMode)
            {
                case TaskMode.Detail:
                    return PageType.Detail;

                case TaskMode.List:
                    return PageType.List;

                default:
                    throw new NotSupportedException("本平台不支持的任务模式");
            }
        }

        public Sy.Enum.Item[] GetSupportedTaskMode()
        {
            return Sy.Enum.GetItems<TaskMode>();
        }
        public PageType GetPageTypeTaskMode(Sy.Enum.Item item)
        {
            // Same mapping as the TaskMode overload, reached through the item's conversion to
            // TaskMode.
            var taskMode = (TaskMode)(item as Sy.Enum.Item<TaskMode>);
            switch (taskMode)
            {
                case TaskMode.Detail:
                    return PageType.Detail;

                case TaskMode.List:
                    return PageType.List;

                default:
                    throw new NotSupportedException("本平台不支持的任务模式");
            }
        }

        public bool ImportDetail(Model_Task task, string str, LogSub uILog)
        {
            // Input without "http" is taken as a relative path on the main site and prefixed with
            // the host. Only absolute URLs are checked for host and "/p/".
            if (!str.ToLower().Contains("http"))
            {
                str = "https://www.flipkart.com/" + str;
            }
            else
            {
                // The host test uses the lower-cased string, but "/p/" is matched case-sensitively
                // on the input as given.
                if (!CheckFormURL(str.ToLower()) || !str.Contains("/p/"))
                {
                    uILog.Invoke("平台校验不通过" + str);
                    return false;
                }
            }

            // The new Detail is not kept; only its construction with the task and URL matters
            // here.
            new Detail(task, str);
            return true;
        }
        public bool ConvertUrl(Sy.String targetUrl, ref string tempURL)
        {
            // Hands back the target URL unchanged and reports false.
            tempURL = targetUrl;
            return false;
        }
    }
}
