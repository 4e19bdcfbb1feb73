/*
 * Maps an OFFICIAL element to and from an Official: name parts, gender, grade, license and
 * passport strings, a nation, an OfficialId and an optional Contact child.
 */
using System.Xml.Linq;

namespace RalteVik.Lenex.Model
{    
    public class Official : IValidatable, IXmlSerializable
    {
        public Contact Contact { get; set; }
        [Required]
        public string FirstName { get; set; }
        [AcceptedValues(Values = new string[] { "M","F" })]
        public GenderCompetitorType? Gender { get; set; }
        public string Grade { get; set; }
        [Required]
        public string LastName { get; set; }
        public string License { get; set; }
        public string NamePrefix { get; set; }
        public string Nation { get; set; }
        /// <summary>
        /// OfficialId is kept as a string here, though Judge stores its OfficialId as an int?, so
        /// comparing the two needs a conversion. Its Required has a Context pattern naming Judge.
        /// </summary>
        [Required(Context = ".*/Judge/.*")]
        public string OfficialId { get; set; }
        public string Passport { get; set; }

        public static Official FromXml(XElement el)
        {
            // A null element returns null, so a missing OFFICIAL child needs no check where it is
            // read.
            if (el == null)
                return null;

            var obj = new Official()
            {
                Contact = Model.Contact.FromXml(el.Element("CONTACT")),
                FirstName = el.GetAttrValue("firstname"),
                Gender = el.GetAttrValueFromDescription<GenderCompetitorType>("gender"),
                Grade = el.GetAttrValue("grade"),
                LastName = el.GetAttrValue("lastname"),
                License = el.GetAttrValue("license"),
                NamePrefix = el.GetAttrValue("nameprefix"),
                Nation = el.GetAttrValue("nation"),
                OfficialId = el.GetAttrValue("officialid"),
                Passport = el.GetAttrValue("passport"),
            };

            return obj;
        }

        public XElement Serialize()
        {
            // Attributes are written first and the CONTACT child last; Contact?.Serialize() is
            // null when Contact is unset and adds nothing.
            var el = new XElement("OFFICIAL",
                FirstName.ToXAttribute("firstname"),
                Gender.ToXAttribute("gender"),
                Grade.ToXAttribute("grade"),
                LastName.ToXAttribute("lastname"),
                License.ToXAttribute("license"),
                NamePrefix.ToXAttribute("nameprefix"),
                Nation.ToXAttribute("nation"),
                OfficialId.ToXAttribute("officialid"),
                Passport.ToXAttribute("passport"),
                Contact?.Serialize()
            );
            return el;
        }

        public override string ToString()
        {
            // Null parts concatenate as empty strings, so FirstName "A" with no LastName gives "A
            // " with a trailing space.
            return FirstName + " " + LastName;
        }
    }
}
