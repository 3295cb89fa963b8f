/*
 * Holds the Globalsources platform settings and import rules that the collecting framework reads.
 * It matches Globalsources URLs, maps a URL or a task mode to a list or detail page type, and
 * builds a country's root address from its enum name. It also checks pasted links before creating
 * a Detail record. The list and detail solvers are returned through SingletonOtherObject rather
 * than created here.
 */
using Inf_Collecting;
using Inf_Globalsources;
using Sy.Data;
using System;
using System.Collections.Generic;
using static Sy.Enum;
using Mod_GlobalVariables;

namespace Imp_Globalsources
{
    public class Collecte : SingletonObject<Collecte>, INF_Collecte
    {
        public INF_ListPageSlover ListPageSlover => SingletonOtherObject<ListPageSlover>.Instance;
        public INF_DetailSlover DetailSlover => SingletonOtherObject<DetailSlover>.Instance;
        public string PidName => "URL";
        public string PidAbbreviation => "URL";
        public Platform Platform => Platform.Globalsources;
        public string CreateSQL => SqlObject<Detail>.GetCreateSQL();
        /// <summary>
        /// The caller must pass the URL already lowercased. This is a plain substring test, so any
        /// host containing ".globalsources." passes.
        /// </summary>
        public bool CheckFormURL(string LowerUrl)
        {
            return LowerUrl.Contains(".globalsources.");
        }

        public bool CheckFromTaskMode(TaskMode TaskMode)
        {
            // Only StoreMode and KeywordGlobalMode are accepted.
            return new List<TaskMode> { TaskMode.StoreMode,TaskMode.KeywordGlobalMode }.Contains(TaskMode);
        }

        public Item[] GetAllCountry()
        {
          // The predicate returns true for every item, so nothing is filtered out.
          return Sy.Enum.GetItems((Item<Country> item) => { return true; });
        }

        public string GetDomainFromCountry(Item item)
        {
            Item<Country> countryItem = item as Item<Country>;
            return "https://" + countryItem.Enum.ToString().Replace("_", ".") + "/";
        }

        public PageType GetPageTypeFormUrl(string URL)
        {
            // Any URL containing "/p/" counts as a detail page; every other URL is treated as a
            // list page.
            return URL.Contains("/p/") ? PageType.Detail : PageType.List;
        }

        public Item[] GetSupportedTaskMode()
        {
          return Sy.Enum.GetItems((Item<TaskMode> item) => { return true; });
        }

        public PageType GetPageTypeTaskMode(Item item)
        {
            // StoreMode maps to List and KeywordGlobalMode to Detail; any other mode throws
            // NotSupportedException.
            var taskMode = (TaskMode)(item as Item<TaskMode>);
            switch (taskMode)
            {
                case TaskMode.StoreMode:
                    return PageType.List;
                case TaskMode.KeywordGlobalMode:
                    return PageType.Detail;
                default:
                    throw new NotSupportedException("本平台不支持的任务模式");
            }
        }

        public bool ImportDetail(Model_Task task, string str, LogSub uILog)
        {
            // Input without "http" is taken as a relative path and gets the site root prefixed;
            // such input skips the platform check below.
            if (!str.ToLower().Contains("http")) str = "https://www.globalsources.com/" + str;
            else
            if (!(CheckFormURL(str.ToLower()) && str.Contains("/p/")) || !str.Contains("/sm/"))
            {
                uILog("平台校验不通过" + str);
                return false;
            }
            // The constructed Detail is not kept here.
            new Detail(task, str);
            return true;

        }


        public bool ConvertUrl(Sy.String targetUrl, ref string tempURL)
        {
            // The target is copied into tempURL, and the method returns false on every call.
            tempURL = targetUrl;
            return false;
        }
    }
}
