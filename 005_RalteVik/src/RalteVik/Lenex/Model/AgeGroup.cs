/*
 * Reads and writes an AGEGROUP element: FromXml maps each attribute to a nullable property and
 * fills Rankings from the RANKING elements inside RANKINGS, and Serialize writes the same
 * attributes and that wrapper back. Absent or unreadable values become null and null values write
 * no attribute, so a read then write keeps which attributes were present, except unreadable
 * numbers or codes, which drop out.
 */
using System.Collections.Generic;
using System.Xml.Linq;

namespace RalteVik.Lenex.Model
{
    /// <summary>
    /// An age range of an event, record list or time standard list, with the rankings placed in it.
    /// </summary>
    public class AgeGroup : IValidatable, IXmlSerializable
    {
        public int? AgeGroupId { get; set; }
        [Required]
        public int? AgeMax { get; set; }
        [Required]
        public int? AgeMin { get; set; }
        [AcceptedValues(Values = new string[] { "SINGLE","TOTAL" })]
        public CalculateAgeGroupType? Calculate { get; set; }
        [AcceptedValues(Values = new string[] { "M","F","X" })]
        public GenderAgeGroupType? Gender { get; set; }
        public string Handicap { get; set; }
        public string LevelMax { get; set; }
        public string LevelMin { get; set; }
        public string Levels { get; set; }
        public string Name { get; set; }

        /// <summary>
        /// Getter-only and never null; FromXml appends to it, and an empty list writes no RANKINGS
        /// element.
        /// </summary>
        public List<Ranking> Rankings { get; } = new List<Ranking>();

        public static AgeGroup FromXml(XElement el)
        {
            if (el == null)
                return null;

            // Numbers are parsed with the invariant culture and may carry a sign, so agemin="abc"
            // reads as null while agemax="-1" reads as -1.
            var obj = new AgeGroup()
            {
                AgeGroupId = el.GetAttrValueInt("agegroupid"),
                AgeMax = el.GetAttrValueInt("agemax"),
                AgeMin = el.GetAttrValueInt("agemin"),
                Calculate = el.GetAttrValueFromDescription<CalculateAgeGroupType>("calculate"),
                Gender = el.GetAttrValueFromDescription<GenderAgeGroupType>("gender"),
                Handicap = el.GetAttrValue("handicap"),
                LevelMax = el.GetAttrValue("levelmax"),
                LevelMin = el.GetAttrValue("levelmin"),
                Levels = el.GetAttrValue("levels"),
                Name = el.GetAttrValue("name"),
            };

            // Without a RANKINGS element the list stays empty; each RANKING child adds whatever
            // Ranking.FromXml returns for it.
            obj.Rankings.FillListItems(el, "RANKINGS", "RANKING", Ranking.FromXml);
            return obj;
        }

        public XElement Serialize()
        {
            var el = new XElement("AGEGROUP",
                AgeGroupId.ToXAttribute("agegroupid"),
                AgeMax.ToXAttribute("agemax"),
                AgeMin.ToXAttribute("agemin"),
                Calculate.ToXAttribute("calculate"),
                Gender.ToXAttribute("gender"),
                Handicap.ToXAttribute("handicap"),
                LevelMax.ToXAttribute("levelmax"),
                LevelMin.ToXAttribute("levelmin"),
                Levels.ToXAttribute("levels"),
                Name.ToXAttribute("name"),
                Rankings.ToXElement("RANKINGS")
            );
            return el;
        }
    }
}
