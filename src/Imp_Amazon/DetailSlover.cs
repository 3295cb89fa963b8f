/*
 * Builds a product record from a detail page: Detail.Import receives the task and URL, then Deal
 * parses the rendered DomHtml, while the raw Html is not read.
 */
using System;
using System.Threading.Tasks;
using Sy;
using Sy.Data;
using Sy.Net;
using Sy.Net.Data;
using Inf_Collecting;



namespace Imp_Amazon
{
    public class DetailSlover : SingletonObject<DetailSlover>, INF_DetailSlover
    {
        public INF_Detail_Function GetDetailFromHtml(Model_Task Task, string URL, string Html, string DomHtml, Action<string> UILog = null)
        {
            Mod_GlobalFunction.Nop(Html, UILog);
            Detail Detail = Detail.Import(Task,URL);
            Detail.Deal(DomHtml);
            return Detail;
        }
    }
}
