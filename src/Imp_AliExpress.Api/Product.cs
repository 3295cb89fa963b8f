/*
 * Concrete product returned by Api.DetailSlover. The constructor copies each scraped value onto
 * the Abs_Product properties, storing the variant list as Products.
 */
using System;
using System.Collections.Generic;
using Inf_Collecting;
using Attribute = Inf_Collecting.Attribute;

namespace Imp_AliExpress
{
    class Product : Inf_AliExpress.Abs_Product
    {
        /// <summary>
        /// Null arguments are stored as given. DetailSlover passes null attributes, images,
        /// variants and description when the page lacks those modules.
        /// </summary>
        public Product(string shopName, string title, string pid, string priceValue, List<Attribute> attributes, UnitEnum unit
            , string sketch, List<string> pageImages, List<VariantAttr> variants, Dictionary<string, string> description, string descriptiontext)
        {
            this.ShopName = shopName;
            this.Title = title;
            this.PID = pid;
            this.PriceValue = priceValue;
            this.Attributes = attributes;
            this.Unit = unit;
            this.Sketch = sketch;
            this.PageImages = pageImages;
            this.Products = variants;
            this.Description = description;
            this.DescriptionText = descriptiontext;
        }
    }
}
