using System.IO;
using System.Xml.Serialization;

namespace Imp_Amazon
{
    /// <summary>
    /// Base of the XML classes: MWS replies are read into them with XmlSerializer, and feeds are
    /// written with Serialize.
    /// </summary>
    public class XmlObject
    {
        /// <summary>
        /// The object as indented XmlSerializer text: a utf-16 declaration (the text is a string)
        /// and empty elements closed as "&lt;X /&gt;". Null gives an empty string.
        /// </summary>
        public static string Serialize(object obj)
        {
            if (obj == null) return "";
            using (StringWriter writer = new StringWriter())
            {
                new XmlSerializer(obj.GetType()).Serialize(writer, obj);
                return writer.ToString();
            }
        }
    }
}
