/*
 * Maps a JUDGE element to and from a Judge holding a number, a role code and an OfficialId.
 */
using System.Xml.Linq;

namespace RalteVik.Lenex.Model
{
    public class Judge : IValidatable, IXmlSerializable
    {
        public int? Number { get; set; }
        /// <summary>
        /// OfficialId is Required and read as an int, whereas Official stores its own OfficialId as
        /// a string.
        /// </summary>
        [Required]
        public int? OfficialId { get; set; }
        /// <summary>
        /// Role accepts the seventeen codes listed and is read with GetAttrValueFromDescription
        /// like the other enums.
        /// </summary>
        [AcceptedValues(Values = new string[] { "OTH","MDR","TDG","REF","STA","ANN","JOS","CTIK","TIK","CFIN","FIN","CIOT","IOT","FSR","COC","CREC","REC" })]
        public JudgeRoleType? Role { get; set; }

        public static Judge FromXml(XElement el)
        {
            if (el == null)
                return null;

            var obj = new Judge()
            {
                Number = el.GetAttrValueInt("number"),
                OfficialId = el.GetAttrValueInt("officialid"),
                Role = el.GetAttrValueFromDescription<JudgeRoleType>("role"),
            };

            return obj;
        }

        public XElement Serialize()
        {
            var el = new XElement("JUDGE",
                Number.ToXAttribute("number"),
                OfficialId.ToXAttribute("officialid"),
                Role.ToXAttribute("role")
            );
            return el;
        }
    }
}
