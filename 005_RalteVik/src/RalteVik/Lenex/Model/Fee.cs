/*
 * Maps a FEE element to and from a Fee holding a currency string, a type code and an integer
 * value; Event reads a single FEE child and Meet reads a FEES list with this class.
 */
using System;
using System.Xml.Linq;

namespace RalteVik.Lenex.Model 
{
    public class Fee : IValidatable, IXmlSerializable
    {
        public string Currency { get; set; }
        /// <summary>
        /// Type's Required carries a Context pattern, while Value's Required below has none.
        /// </summary>
        [Required(Context = ".*/Fees/.*")]
        [AcceptedValues(Values = new string[] { "CLUB", "ATHLETE", "RELAY", "TEAM" })]
        public FeeType? Type { get; set; }
        [Required]
        public int? Value { get; set; }

        public static Fee FromXml(XElement el)
        {
            if (el == null)
                return null;

            var obj = new Fee()
            {
                Currency = el.GetAttrValue("currency"),
                Type = el.GetAttrValueFromDescription<FeeType>("type"),
                Value = el.GetAttrValueInt("value")
            };

            return obj;
        }

        public XElement Serialize()
        {
            var el = new XElement("FEE",
                Currency.ToXAttribute("currency"),
                Type.ToXAttribute("type"),
                Value.ToXAttribute("value")
            );
            return el;
        }

        public override string ToString()
        {
            // Type unset, Value 500 and Currency "EUR" print " - 500 EUR", since null formats as
            // empty.
            return string.Format("{0} - {1} {2}", Type, Value, Currency);
        }
    }
}
