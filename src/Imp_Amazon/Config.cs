/*
 * Holds one setting, ListPrice, default true, which enables price extraction on list pages.
 */
using System;
using Sy;
using Sy.Data;



namespace Imp_Amazon
{
    [SQLFullName]
    public class Config : ConfigObject<Config>
    {
        public Boolean ListPrice;
        public Config()
        {
            ListPrice = true;
        }
    }
}
