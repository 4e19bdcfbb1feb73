/*
 * Maps a HANDICAP element's four string attributes, breast, exception, free and medley, to
 * properties and back, keeping the values as raw strings with no parsing.
 */
using System;
using System.Xml.Linq;

namespace RalteVik.Lenex.Model
{
    public class Handicap : IValidatable, IXmlSerializable
    {
        /// <summary>
        /// Three of the four attributes are marked Required; Exception is the optional one.
        /// </summary>
        [Required]
        public string Breast { get; set; }
        public string Exception { get; set; }
        [Required]
        public string Free { get; set; }
        [Required]
        public string Medley { get; set; }

        public static Handicap FromXml(XElement el)
        {
            // Null in, null out, so a missing HANDICAP child gives a null Handicap.
            if (el == null)
                return null;

            var obj = new Handicap()
            {
                Breast = el.GetAttrValue("breast"),
                Exception = el.GetAttrValue("exception"),
                Free = el.GetAttrValue("free"),
                Medley = el.GetAttrValue("medley"),
            };

            return obj;
        }

        public XElement Serialize()
        {
            var el = new XElement("HANDICAP",
                Breast.ToXAttribute("breast"),
                Exception.ToXAttribute("exception"),
                Free.ToXAttribute("free"),
                Medley.ToXAttribute("medley")
            );
            return el;
        }
    }
}
