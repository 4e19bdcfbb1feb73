/*
 * Maps one EVENT element to and from an Event object. FromXml reads the attributes and builds the
 * Fee and SwimStyle children, each null when its element is absent. It then fills AgeGroups, Heats
 * and TimeStandardRefs from their wrapper elements. Serialize writes the attributes first, then
 * Fee, SwimStyle and the three lists in that fixed order. Enum attributes go through
 * GetAttrValueFromDescription, and each property's AcceptedValues lists its codes.
 */
using System;
using System.Collections.Generic;
using System.Xml.Linq;

namespace RalteVik.Lenex.Model
{
    public class Event : IValidatable, IXmlSerializable
    {
        public Fee Fee { get; set; }
        /// <summary>
        /// Marked Required, yet FromXml leaves it null when SWIMSTYLE is missing; the attribute is
        /// a declaration for validation and is not checked while reading.
        /// </summary>
        [Required]
        public SwimStyle SwimStyle { get; set; }
        public Time? Daytime { get; set; }
        [Required]
        public int? EventId { get; set; }
        [AcceptedValues(Values = new string[] { "A","M","F","X" })]
        public GenderEventType? Gender { get; set; }
        public int? MaxEntries { get; set; }
        /// <summary>
        /// Number is the Required number that ToString prints, kept apart from EventId, the
        /// identifier that Entry also carries.
        /// </summary>
        [Required]
        public int? Number { get; set; }
        public int? Order { get; set; }
        public int? PrevEventId { get; set; }
        [AcceptedValues(Values = new string[] { "TIM","FHT","FIN","SEM","QUA","PRE","SOP","SOS","SOQ" })]
        public RoundType? Round { get; set; }
        public int? Run { get; set; }
        [AcceptedValues(Values = new string[] { "AUTOMATIC","MANUAL3","MANUAL1" })]
        public TimingType? Timing { get; set; }
        [AcceptedValues(Values = new string[] { "MASTERS" })]
        public EventType? Type { get; set; }

        /// <summary>
        /// The three lists are getter-only and start empty, so FromXml appends into them and
        /// Serialize can always call ToXElement on them.
        /// </summary>
        public List<AgeGroup> AgeGroups { get; } = new List<AgeGroup>();
        public List<Heat> Heats { get; } = new List<Heat>();
        public List<TimeStandardRef> TimeStandardRefs { get; } = new List<TimeStandardRef>();
       
        public static Event FromXml(XElement el)
        {
            // Null in, null out, so an absent EVENT element maps to null.
            if (el == null)
                return null;

            var obj = new Event()
            {
                Daytime = el.GetAttrValueTime("daytime"),
                EventId = el.GetAttrValueInt("eventid"),
                Fee = Model.Fee.FromXml(el.Element("FEE")),
                Gender = el.GetAttrValueFromDescription<GenderEventType>("gender"),
                MaxEntries = el.GetAttrValueInt("maxentries"),
                Number = el.GetAttrValueInt("number"),
                Order = el.GetAttrValueInt("order"),
                PrevEventId = el.GetAttrValueInt("preveventid"),
                Round = el.GetAttrValueFromDescription<RoundType>("round"),
                Run = el.GetAttrValueInt("run"),
                SwimStyle = Model.SwimStyle.FromXml(el.Element("SWIMSTYLE")),
                Timing = el.GetAttrValueFromDescription<TimingType>("timing"),
                Type = el.GetAttrValueFromDescription<EventType>("type"),
            };

            obj.AgeGroups.FillListItems(el, "AGEGROUPS", "AGEGROUP", AgeGroup.FromXml);
            obj.Heats.FillListItems(el, "HEATS", "HEAT", Heat.FromXml);
            obj.TimeStandardRefs.FillListItems(el, "TIMESTANDARDREFS", "TIMESTANDARDREF", TimeStandardRef.FromXml);
            return obj;
        }

        public XElement Serialize()
        {
            var el = new XElement("EVENT",
                Daytime.ToXAttribute("daytime"),
                EventId.ToXAttribute("eventid"),
                Gender.ToXAttribute("gender"),
                MaxEntries.ToXAttribute("maxentries"),
                Number.ToXAttribute("number"),
                Order.ToXAttribute("order"),
                PrevEventId.ToXAttribute("preveventid"),
                Round.ToXAttribute("round"),
                Run.ToXAttribute("run"),
                Timing.ToXAttribute("timing"),
                Type.ToXAttribute("type"),

                Fee?.Serialize(),
                SwimStyle?.Serialize(),
                AgeGroups.ToXElement("AGEGROUPS"),
                Heats.ToXElement("HEATS"),
                TimeStandardRefs.ToXElement("TIMESTANDARDREFS")
            );
            return el;
        }

        public override string ToString()
        {
            // Number 3 with a SwimStyle named "100m Free" prints "3 - 100m Free". With no
            // SwimStyle, the null-conditional yields null and the result is "3 - ".
            return string.Format("{0} - {1}", Number, SwimStyle?.Name);
        }
    }
}
