/*
 * Plain INF_Product holder for a URL, title and raw price text, the three values Detail's
 * INF_Product constructor reads.
 */
using Inf_Lightinthebox;
using Inf_Collecting;

namespace VELVERO
{
    class DetailSimple: INF_Product
    {
        public DetailSimple()
        {
        }

        public string URL
        {
            get;
            set;

        }
        public string Title
        {
            get;
            set;
        }
        public string Price
        {
            get;
            set;

        }

        public DetailSimple(string _URL, string _Title, string _Price)
        {
            URL = _URL;
            Title = _Title;
            Price = _Price;
        }
    }
}
