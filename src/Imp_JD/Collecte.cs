/*
 * Tells the collecting framework which URLs and task modes belong to this platform, how a URL or
 * task mode maps to a list or detail page, and how country items become domain roots. It also
 * imports single products by id or URL. Page parsing is passed to the list-page and detail solver
 * singletons that the two properties expose.
 */
using Inf_Collecting;
using Inf_JD;
using Mod_GlobalVariables;
using Sy;
using Sy.Data;
using static Sy.Enum;
using Sy.IO;
using Sy.Text;
using Sy.UI.Common;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Imp_JD
{
    public class Collecte : SingletonObject<Collecte>, INF_Collecte
    {
        public INF_ListPageSlover ListPageSlover => SingletonOtherObject<ListPageSlover>.Instance;

        public INF_DetailSlover DetailSlover => SingletonOtherObject<DetailSlover>.Instance;


        public string PidName => "URL";
        public string PidAbbreviation => "URL";
        public Platform Platform => Platform.JD;

        public string CreateSQL => Sy.Data.SqlObject<Detail>.GetCreateSQL();

        public bool CheckFormURL(string LowerUrl)
        {
           // Expects a URL that is already lowercased; ".jd." anywhere in it counts as this
           // platform.
           return  LowerUrl.Contains(".jd.");
        }

        public bool CheckFromTaskMode(TaskMode TaskMode)
        {
            // Only BigPage and DetailPage are accepted; GetPageTypeTaskMode maps exactly these two
            // and throws NotSupportedException for any other mode.
            return new List<TaskMode>()
            {
                TaskMode.BigPage, TaskMode.DetailPage
            }.Contains(TaskMode);
        }

        public Item[] GetAllCountry()
        {
            return Sy.Enum.GetItems<Country>();
        }

        public string GetDomainFromCountry(Item item)
        {
            Item<Country> countryItem = item as Item<Country>;
            // Requires an Item<Country>, because any other item makes the cast yield null and the
            // next line fails. Underscores in the enum name become dots, so a member named a_b_c
            // gives the domain a.b.c with an https scheme and a trailing slash.
            return "https://" + countryItem.Enum.ToString().Replace("_", ".") + "/";
        }

        public PageType GetPageTypeFormUrl(string URL)
        {
            string detailMarker = "item.";

            // Any URL containing "item." is treated as a product page; everything else, including
            // an empty string, is a list page.
            if (URL.Contains(detailMarker))
                return PageType.Detail;
            else
                return PageType.List;
        }

        public Item[] GetSupportedTaskMode()
        {
            return Sy.Enum.GetItems<TaskMode>();
        }

        public PageType GetPageTypeTaskMode(Item item)
        {
            switch ((TaskMode)(item as Item<TaskMode>))
            {
                case TaskMode.BigPage://"列表"
                    return PageType.List;
                case TaskMode.DetailPage://"单品"
                    return PageType.Detail;
                default:
                    throw new NotSupportedException("本平台不支持的任务模式");
            }
        }

        public bool ImportDetail(Model_Task task, string str, LogSub uILog)
        {
            // Input without "http" (checked case-insensitively) is taken as a bare product id and
            // wrapped into an item-page URL. A full URL must pass the platform check and contain
            // "item" (case-sensitive); otherwise the message is logged and false is returned.
            if (!str.ToLower().Contains("http"))
            {
                str = "https://item.jd.com/" + str + ".html";
            }
            else if (!CheckFormURL(str.ToLower()) || !str.Contains("item"))
            {
                uILog("平台校验不通过" + str);
                return false;
            }
            // The instance is not kept here because the constructor stores the row itself by
            // calling Add.
            new Detail(task, str);
            return true;
        }

        public bool ConvertUrl(Sy.String targetUrl, ref string tempURL)
        {
            // No conversion takes place: the target is copied unchanged and false is returned.
            tempURL = targetUrl;
            return false;
        }
    }
}
