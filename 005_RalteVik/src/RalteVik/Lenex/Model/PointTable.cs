/*
 * Maps a POINTTABLE element to and from a PointTable with a Required name and version and an
 * optional integer id. Meet holds at most one of these.
 */
using System;
using System.Xml.Linq;

namespace RalteVik.Lenex.Model
{
    public class PointTable : IValidatable, IXmlSerializable
    {
        [Required]
        public string Name { get; set; }
        public int? PointTableId { get; set; }
        [Required]
        public string Version { get; set; }

        public static PointTable FromXml(XElement el)
        {
            // Null in, null out, so an absent POINTTABLE leaves Meet.PointTable null.
            if (el == null)
                return null;

            var obj = new PointTable()
            {
                Name = el.GetAttrValue("name"),
                PointTableId = el.GetAttrValueInt("pointtableid"),
                Version = el.GetAttrValue("version"),
            };

            return obj;
        }

        public XElement Serialize()
        {
            var el = new XElement("POINTTABLE",
                Name.ToXAttribute("name"),
                PointTableId.ToXAttribute("pointtableid"),
                Version.ToXAttribute("version")
            );
            return el;
        }

        public override string ToString()
        {
            // Returns Name, which is null when the attribute was absent.
            return Name;
        }
    }
}
