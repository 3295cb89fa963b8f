/*
 * Builds a Detail for the task and URL, fills it from the raw and DOM HTML through Deal, and
 * returns it.
 */
using Inf_Collecting;
using System;

namespace Imp_Globalsources
{
    public class DetailSlover : SingletonObject<DetailSlover>, INF_DetailSlover
    {
        public INF_Detail_Function GetDetailFromHtml(Model_Task Task, string URL, string Html, string DomHtml, Action<string> UILog = null)
        {
            var detail = new Detail(Task, URL);
            detail.Deal(Html, DomHtml);
            return detail;
        }
    }
}
