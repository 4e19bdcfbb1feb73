/*
 * Forms the root of the model. FromXml turns a LENEX element into a Lenex with its version, its
 * Constructor child and the MEETS, RECORDLISTS and TIMESTANDARDLISTS collections. Serialize
 * rebuilds the LENEX element from these, writing each list through ToXElement.
 */
using System;
using System.Xml.Linq;
using System.Collections.Generic;

namespace RalteVik.Lenex.Model
{
    public class Lenex : IValidatable, IXmlSerializable
    {
        [Required]
        public string Version { get; set; }
        [Required]
        public Constructor Constructor { get; set; }

        /// <summary>
        /// Getter-only lists that start empty, so FromXml fills them in place.
        /// </summary>
        public List<Meet> Meets { get; } = new List<Meet>();
        public List<RecordList> RecordLists { get; } = new List<RecordList>();
        public List<TimeStandardList> TimeStandardLists { get; } = new List<TimeStandardList>();

        public static Lenex FromXml(XElement el)
        {
            // Unlike the child readers, this has no null guard: el.Element is an instance call, so
            // a null root element throws here.
            var obj = new Lenex() {
                Version = el.GetAttrValue("version"),
                Constructor = Model.Constructor.FromXml(el.Element("CONSTRUCTOR")),
            };


            obj.Meets.FillListItems(el, "MEETS", "MEET", Model.Meet.FromXml);
            obj.RecordLists.FillListItems(el, "RECORDLISTS", "RECORDLIST", Model.RecordList.FromXml);
            obj.TimeStandardLists.FillListItems(el, "TIMESTANDARDLISTS", "TIMESTANDARDLIST", Model.TimeStandardList.FromXml);

            return obj;
        }

        public XElement Serialize()
        {
            var el = new XElement("LENEX",
                Version.ToXAttribute("version"),
                Constructor?.Serialize(),
                Meets.ToXElement("MEETS"),
                RecordLists.ToXElement("RECORDLISTS"),
                TimeStandardLists.ToXElement("TIMESTANDARDLISTS")
            );
            return el;
        }
    }
}
