/*
 * Holds an AGEDATE element: FromXml turns its type and value attributes into Type and Value, and
 * Serialize writes them back. A null element gives null, a type text matching no Description or a
 * date not in yyyy-MM-dd form reads as null, and null properties write no attribute; the Required
 * marks are not checked here.
 */
using System;
using System.Xml.Linq;

namespace RalteVik.Lenex.Model
{
    /// <summary>
    /// The date and the method by which athletes' ages are calculated for a meet.
    /// </summary>
    public class AgeDate : IValidatable, IXmlSerializable
    {
        [Required]
        [AcceptedValues(Values = new string[] { "YEAR","DATE","POR","CAN.FNQ","LUX" })]
        public AgeDateType? Type { get; set; }
        [Required]
        public DateTime? Value { get; set; }

        public static AgeDate FromXml(XElement el)
        {
            if (el == null)
                return null;

            var obj = new AgeDate()
            {
                Type = el.GetAttrValueFromDescription<AgeDateType>("type"),
                Value = el.GetAttrValueDate("value"),
            };

            return obj;
        }

        public XElement Serialize()
        {
            var el = new XElement("AGEDATE",
                Type.ToXAttribute("type"),
                Value.ToXAttribute("value")
            );
            return el;
        }
    }
}
