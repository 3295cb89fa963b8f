using System;
using Sy;
using Sy.Data;



namespace Imp_AliExpress
{
    [SQLFullName]
    public class Config : ConfigObject<Config>
    {
        /// <summary>
        /// List pages are fetched through the proxy when true.
        /// </summary>
        public Boolean AliExpress_List;
        /// <summary>
        /// Detail pages are fetched through the proxy (GetHtml) when true, without it
        /// (GetHtmlWithoutProxy) when false.
        /// </summary>
        public Boolean AliExpress_Detial;
    }
}
