/*
 * Reads and writes a CONTACT element whose twelve attributes map one to one onto string
 * properties. Serialize writes them in alphabetical order and nests no child elements.
 */
using System.Xml.Linq;

namespace RalteVik.Lenex.Model
{
    /// <summary>
    /// Postal and electronic contact of a meet, club, official or the file's constructor.
    /// </summary>
    public class Contact : IValidatable, IXmlSerializable
    {
        public string City { get; set; }
        public string Country { get; set; }
        public string Email { get; set; }
        public string Fax { get; set; }
        public string Internet { get; set; }
        public string Mobile { get; set; }
        public string Name { get; set; }
        public string Phone { get; set; }
        public string State { get; set; }
        public string Street { get; set; }
        public string Street2 { get; set; }
        public string Zip { get; set; }

        /// <summary>
        /// Returns null when given null, so callers such as Constructor.FromXml pass the result of
        /// Element("CONTACT") without checking it.
        /// </summary>
        public static Contact FromXml(XElement el)
        {
            if (el == null)
                return null;

            // Values are taken as written, with no trimming or checks; an absent attribute reads
            // as null, while an attribute written as an empty string stays an empty string.
            var obj = new Contact()
            {
                City = el.GetAttrValue("city"),
                Country = el.GetAttrValue("country"),
                Email = el.GetAttrValue("email"),
                Fax = el.GetAttrValue("fax"),
                Internet = el.GetAttrValue("internet"),
                Mobile = el.GetAttrValue("mobile"),
                Name = el.GetAttrValue("name"),
                Phone = el.GetAttrValue("phone"),
                State = el.GetAttrValue("state"),
                Street = el.GetAttrValue("street"),
                Street2 = el.GetAttrValue("street2"),
                Zip = el.GetAttrValue("zip"),
            };

            return obj;
        }

        public XElement Serialize()
        {
            // Only null properties are left out, so an empty string still writes the attribute
            // with an empty value and a read then write keeps exactly which attributes were
            // present.
            var el = new XElement("CONTACT",
                City.ToXAttribute("city"),
                Country.ToXAttribute("country"),
                Email.ToXAttribute("email"),
                Fax.ToXAttribute("fax"),
                Internet.ToXAttribute("internet"),
                Mobile.ToXAttribute("mobile"),
                Name.ToXAttribute("name"),
                Phone.ToXAttribute("phone"),
                State.ToXAttribute("state"),
                Street.ToXAttribute("street"),
                Street2.ToXAttribute("street2"),
                Zip.ToXAttribute("zip")
            );
            return el;
        }
    }
}
