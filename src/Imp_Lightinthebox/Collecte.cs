/*
 * Lightinthebox plug-in for the collecting framework. It reports the platform's identity,
 * recognises its URLs and maps task modes and URLs to list or detail pages. It also builds country
 * domains and imports single products. The list and detail parsers and the CreateSQL text come
 * from the ListPageSlover, DetailSlover and Detail types, so callers reach all Lightinthebox
 * behaviour through this one object.
 */
using System;
using System.Collections.Generic;

using Inf_Collecting;
using Sy;
using VELVERO.Lightinthebox;
using Mod_GlobalVariables;

namespace Imp_Lightinthebox
{
    public class Collecte : SingletonObject<Collecte>, INF_Collecte
    {
        public Inf_Collecting.INF_ListPageSlover ListPageSlover
        {
            get
            {
                return SingletonOtherObject<ListPageSlover>.Instance;
            }
        }
        public INF_DetailSlover DetailSlover
        {
            get
            {
                return SingletonOtherObject<DetailSlover>.Instance;
            }
        }
        public string PidName
        {
            get
            {
                return "URL";
            }
        }
        public string PidAbbreviation
        {
            get
            {
                return "URL";
            }
        }
        public Platform Platform
        {
            get
            {
                return Platform.Lightinthebox;
            }
        }
        public string CreateSQL
        {
            get
            {
                return Detail.GetCreateSQL();
            }
        }

        public bool CheckFormURL(string LowerUrl)
        {
            return LowerUrl.Contains(".lightinthebox.");
        }
        public bool CheckFromTaskMode(Inf_Lightinthebox.TaskMode TaskMode)
        {
            // Only the category and keyword modes are accepted; any other TaskMode value returns
            // false.
            var lstMode = new List<Inf_Lightinthebox.TaskMode>() { Inf_Lightinthebox.TaskMode.按分类采集, Inf_Lightinthebox.TaskMode.按关键字采集 };
            return lstMode.Contains(TaskMode);
        }

        public Sy.Enum.Item[] GetAllCountry()
        {
            return Sy.Enum.GetItems<Inf_Lightinthebox.Country>(null);
        }

        public string GetDomainFromCountry(Sy.Enum.Item item)
        {
            var country = item as Sy.Enum.Item<Inf_Lightinthebox.Country>;
            return "https://" + country.Enum.ToString().Replace("_", ".") + "/";
        }

        public PageType GetPageTypeFormUrl(string URL)
        {
            string subUrl = "/p/";
            // Case-sensitive test: any URL containing "/p/", such as ".../en/p/x_p123.html", is a
            // detail page; everything else, including an empty string, is a list page.
            if (URL.Contains(subUrl))
            {
                return PageType.Detail;
            }
            else
            {
                return PageType.List;
            }
        }

        public Sy.Enum.Item[] GetSupportedTaskMode()
        {
            return Sy.Enum.GetItems<Inf_Lightinthebox.TaskMode>(null);
        }

        public PageType GetPageTypeTaskMode(Sy.Enum.Item item)
        {
            var mode = (Inf_Lightinthebox.TaskMode)(item as Sy.Enum.Item<Inf_Lightinthebox.TaskMode>);
            // Category tasks start from list pages and keyword tasks from detail pages; any other
            // mode throws NotSupportedException.
            switch (mode)
            {
                case Inf_Lightinthebox.TaskMode.按分类采集:
                    return PageType.List;

                case Inf_Lightinthebox.TaskMode.按关键字采集:
                    return PageType.Detail;

                default:
                    throw new NotSupportedException("本平台不支持的任务模式");
            }
        }
        /// <summary>
        /// Input without "http" is taken as a bare product id and wrapped into a detail URL; full
        /// links must pass the platform check. Constructing Detail is the import itself, so the
        /// result is not kept.
        /// </summary>
        public bool ImportDetail(Model_Task task, string str, LogSub uILog)
        {
            if (!str.ToLower().Contains("http"))
            {
                str = "https://www.lightinthebox.com/en/p/_p" + str + ".html";
            }
            else
            {
                if (!CheckFormURL(str.ToLower()))
                {
                    uILog("平台校验不通过" + str);
                    return false;
                }
            }
            new Detail(task, str);
            return true;
        }
        #region PowerEditor

        public bool ConvertUrl(Sy.String targetUrl, ref string tempURL)
        {
            // Hands the target back unchanged and returns false, reporting that no conversion was
            // made.
            tempURL = targetUrl;
            return false;
        }
        #endregion PowerEditor
    }
}
