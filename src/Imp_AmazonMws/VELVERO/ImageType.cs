/*
 * Lists the image slots a product image can be assigned to.
 */
using Mod_GlobalVariables;

namespace VELVERO
{
    public enum ImageType { Main, Swatch, PT1, PT2, PT3, PT4, PT5, PT6, PT7, PT8, Search }
}
