/*
 * Builds one product-page result: a Detail made from the task and URL, then filled by Deal from
 * both the raw and DOM HTML.
 */
using Inf_Collecting;
using Sy.Data;
using Sy.UI.Common;
using System;

namespace Imp_Flipkart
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
