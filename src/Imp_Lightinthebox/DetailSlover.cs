/*
 * Builds a Detail for the given task and URL, parses the raw and DOM HTML into it, and returns it
 * as the framework's detail interface.
 */
using Inf_Collecting;
using Inf_Lightinthebox;
using Sy;

namespace Imp_Lightinthebox
{
    public class DetailSlover : SingletonObject<DetailSlover>, INF_DetailSlover
    {
        public INF_Detail_Function GetDetailFromHtml(Model_Task Task, string URL, string Html, string DomHtml, System.Action<string> UILog = null)
        {
            var detail = new Detail(Task, URL);
            detail.Deal(Html, DomHtml);
            return detail;
        }
    }
}
