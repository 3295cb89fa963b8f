/*
 * Describes the JSON-LD product block that Detail.Deal cuts out of the page's ld+json script and
 * deserializes with DeserializeSafety. Detail reads name, image, description and category from it,
 * and builds its price from offers. Property names must match the JSON keys for the values to be
 * filled.
 */
using Sy.Data;
using System.Collections.Generic;

namespace VELVERO
{
    class Imp_GlobalsourcesJson : JsonObject<Imp_GlobalsourcesJson>
    {
        public string context { get; set; }
        public string type { get; set; }
        public string name { get; set; }
        public List<string> image { get; set; }
        public string description { get; set; }
        public Brand brand { get; set; }
        public string category { get; set; }
        public string manufacturer { get; set; }
        public Offers offers { get; set; }
        public List<Review> review { get; set; }
        public class Brand
        {
            public string type { get; set; }
            public string name { get; set; }
        }
        /// <summary>
        /// Detail stores highPrice first, then Price, then lowPrice, and maps priceCurrency to its
        /// unit; a missing currency makes the unit unknown.
        /// </summary>
        public class Offers
        {
            public string type { get; set; }
            public string Price { get; set; }
            public string lowPrice { get; set; }
            public string highPrice { get; set; }
            public string priceCurrency { get; set; }
            public string offerCount { get; set; }
            public string URL { get; set; }
            public string itemOffered { get; set; }
        }
        public class Review
        {
            public string type { get; set; }
            public string author { get; set; }
            public string datePublished { get; set; }
            public string description { get; set; }
            public string name { get; set; }
        }
    }
}
