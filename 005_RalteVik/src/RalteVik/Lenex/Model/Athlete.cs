/*
 * Reads and writes an ATHLETE element: attributes map to nullable properties, the nested CLUB and
 * HANDICAP elements to Club and Handicap, and ENTRY and RESULT elements inside ENTRIES and RESULTS
 * to the two lists. Serialize writes attributes first, then HANDICAP, CLUB, ENTRIES and RESULTS;
 * reading finds children by name, so their order in the input does not matter.
 */
using System;
using System.Collections.Generic;
using System.Xml.Linq;

namespace RalteVik.Lenex.Model
{
    /// <summary>
    /// An athlete of a meet club, with entries and results, or of a record, with the club.
    /// </summary>
    public class Athlete : IValidatable, IXmlSerializable
    {
        /// <summary>
        /// Null unless the element holds a CLUB child; only the first such child is read.
        /// </summary>
        public Club Club { get; set; }
        public Handicap Handicap { get; set; }
        /// <summary>
        /// Required only where the validation path contains /Meet/, as the Context pattern matches;
        /// on other paths it may stay null.
        /// </summary>
        [Required(Context = ".*/Meet/.*")]
        public int? AthleteId { get; set; }
        [Required]
        public DateTime? BirthDate { get; set; }
        [Required]
        public string FirstName { get; set; }
        public string FirstNameEn { get; set; }
        [Required]
        [AcceptedValues(Values = new string[] { "M","F" })]
        public GenderCompetitorType? Gender { get; set; }
        [Required]
        public string LastName { get; set; }
        public string LastNameEn { get; set; }
        public string Level { get; set; }
        public string License { get; set; }
        public string NamePrefix { get; set; }
        public string Nation { get; set; }
        public string Passport { get; set; }
        public string SwrId { get; set; }

        /// <summary>
        /// Both lists are getter-only and never null; FromXml appends to them, and an empty list
        /// writes no wrapper element.
        /// </summary>
        public List<Entry> Entries { get; } = new List<Entry>();
        public List<Result> Results { get; } = new List<Result>();

        public static Athlete FromXml(XElement el)
        {
            if (el == null)
                return null;

            // The birthdate attribute must be exactly yyyy-MM-dd; a date written without leading
            // zeros reads as null.
            var obj = new Athlete()
            {
                AthleteId = el.GetAttrValueInt("athleteid"),
                BirthDate = el.GetAttrValueDate("birthdate"),
                Club = Model.Club.FromXml(el.Element("CLUB")),
                FirstName = el.GetAttrValue("firstname"),
                FirstNameEn = el.GetAttrValue("firstname.en"),
                Gender = el.GetAttrValueFromDescription<GenderCompetitorType>("gender"),
                Handicap = Model.Handicap.FromXml(el.Element("HANDICAP")),
                LastName = el.GetAttrValue("lastname"),
                LastNameEn = el.GetAttrValue("lastname.en"),
                Level = el.GetAttrValue("level"),
                License = el.GetAttrValue("license"),
                NamePrefix = el.GetAttrValue("nameprefix"),
                Nation = el.GetAttrValue("nation"),
                Passport = el.GetAttrValue("passport"),
                SwrId = el.GetAttrValue("swrid"),
            };

            obj.Entries.FillListItems(el, "ENTRIES", "ENTRY", Entry.FromXml);
            obj.Results.FillListItems(el, "RESULTS", "RESULT", Result.FromXml);
            return obj;
        }

        public XElement Serialize()
        {
            // Null properties produce null content, which XElement skips, so only set values and
            // non-empty lists appear.
            var el = new XElement("ATHLETE",
                AthleteId.ToXAttribute("athleteid"),
                BirthDate.ToXAttribute("birthdate"),
                FirstName.ToXAttribute("firstname"),
                FirstNameEn.ToXAttribute("firstname.en"),
                Gender.ToXAttribute("gender"),
                LastName.ToXAttribute("lastname"),
                LastNameEn.ToXAttribute("lastname.en"),
                Level.ToXAttribute("level"),
                License.ToXAttribute("license"),
                NamePrefix.ToXAttribute("nameprefix"),
                Nation.ToXAttribute("nation"),
                Passport.ToXAttribute("passport"),
                SwrId.ToXAttribute("swrid"),

                Handicap?.Serialize(),
                Club?.Serialize(),
                Entries.ToXElement("ENTRIES"),
                Results.ToXElement("RESULTS")
            );
            return el;
        }

        /// <summary>
        /// RelayPosition.ToString shows the athlete through this text.
        /// </summary>
        public override string ToString()
        {
            // A null name adds nothing, so FirstName null and LastName "B" give " B" with a
            // leading space.
            return FirstName + " " + LastName;
        }
    }
}
