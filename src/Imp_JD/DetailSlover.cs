/*
 * Builds a product from page text that has already been fetched: a Detail is created for the URL,
 * which stores it, then it is parsed from the HTML with the DOM price applied first.
 */
using System;
using System.Threading.Tasks;
using Inf_Collecting;
using Inf_JD;
using Sy;
using Sy.IO;
using Sy.Text;
using Sy.Threading;

using VELVERO;


namespace Imp_JD
{
    public class DetailSlover:  SingletonObject<DetailSlover>, INF_DetailSlover
    {
        public INF_Detail_Function GetDetailFromHtml(Model_Task Task, string URL, string Html, string DomHtml, Action<string> UILog = null)
        {
            Detail product = new Detail(Task, URL);
            product.Deal(Html, DomHtml);
            return product;
        }
    }
}
