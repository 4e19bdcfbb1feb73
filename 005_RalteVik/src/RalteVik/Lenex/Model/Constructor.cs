/*
 * Reads and writes a CONSTRUCTOR element: name, registration and version attributes plus a nested
 * CONTACT element read by Contact.FromXml. A missing CONTACT leaves Contact null and Serialize
 * then writes no CONTACT element; the Required marks are not checked here.
 */
using System.Xml.Linq;

namespace RalteVik.Lenex.Model
{
    /// <summary>
    /// The application that wrote the file, with its vendor contact.
    /// </summary>
    public class Constructor : IValidatable, IXmlSerializable
    {
        [Required]
        public Contact Contact { get; set; }
        [Required]
        public string Name { get; set; }
        public string Registration { get; set; }
        [Required]
        public string Version { get; set; }

        public static Constructor FromXml(XElement el)
        {
            if (el == null)
                return null;

            var obj = new Constructor()
            {
                Contact = Model.Contact.FromXml(el.Element("CONTACT")),
                Name = el.GetAttrValue("name"),
                Registration = el.GetAttrValue("registration"),
                Version = el.GetAttrValue("version"),
            };

            return obj;
        }

        public XElement Serialize()
        {
            // Attributes come before the CONTACT child; a null Contact adds null content, which
            // XElement skips.
            var el = new XElement("CONSTRUCTOR",
                Name.ToXAttribute("name"),
                Registration.ToXAttribute("registration"),
                Version.ToXAttribute("version"),
                Contact?.Serialize()
            );
            return el;
        }
    }
}
