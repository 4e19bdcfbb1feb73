/*
 * Maps one ENTRY element to and from an Entry object. FromXml reads the scalar attributes, builds
 * the nested MeetInfo from its MEETINFO child and fills RelayPositions from the
 * RELAYPOSITIONS/RELAYPOSITION items. Serialize writes the same attributes and children back under
 * an ENTRY element.
 */
using System.Collections.Generic;
using System.Xml.Linq;

namespace RalteVik.Lenex.Model
{
    public class Entry : IValidatable, IXmlSerializable
    {
        public MeetInfo MeetInfo { get; set; }
        public int? AgeGroupId { get; set; }
        [AcceptedValues(Values = new string[] { "LCM","SCM","SCY","SCM16","SCM20","SCM33","SCY20","SCY27","SCY33","SCY36","OPEN" })]
        public CourseType? EntryCourse { get; set; }
        public SwimTime? EntryTime { get; set; }
        [Required]
        public int? EventId { get; set; }
        public int? HeatId { get; set; }
        public int? Lane { get; set; }
        [AcceptedValues(Values = new string[] { "EXH","RJC","SICK","WDR" })]
        public EntryStatusType? Status { get; set; }
        /// <summary>
        /// Getter-only and created with the object, so it is never null; FromXml adds to this
        /// instance rather than replacing it.
        /// </summary>
        public List<RelayPosition> RelayPositions { get; } = new List<RelayPosition>();

        public static Entry FromXml(XElement el)
        {
            // A null element gives a null Entry, so callers can pass el.Element(...) for an
            // optional child without checking it first.
            if (el == null)
                return null;

            var obj = new Entry()
            {
                AgeGroupId = el.GetAttrValueInt("agegroupid"),
                EntryCourse = el.GetAttrValueFromDescription<CourseType>("entrycourse"),
                EntryTime = el.GetAttrValueSwimTime("entrytime"),
                EventId = el.GetAttrValueInt("eventid"),
                HeatId = el.GetAttrValueInt("heatid"),
                Lane = el.GetAttrValueInt("lane"),
                MeetInfo = Model.MeetInfo.FromXml(el.Element("MEETINFO")),
                Status = el.GetAttrValueFromDescription<EntryStatusType>("status"),
            };

            obj.RelayPositions.FillListItems(el, "RELAYPOSITIONS", "RELAYPOSITION", RelayPosition.FromXml);
            return obj;
        }

        public XElement Serialize()
        {
            // When MeetInfo is unset, MeetInfo?.Serialize() is null and XElement ignores null
            // content, so no MEETINFO child is written.
            var el = new XElement("ENTRY",
                AgeGroupId.ToXAttribute("agegroupid"),
                EntryCourse.ToXAttribute("entrycourse"),
                EntryTime.ToXAttribute("entrytime"),
                EventId.ToXAttribute("eventid"),
                HeatId.ToXAttribute("heatid"),
                Lane.ToXAttribute("lane"),
                Status.ToXAttribute("status"),

                MeetInfo?.Serialize(),
                RelayPositions.ToXElement("RELAYPOSITIONS")
            );
            return el;
        }

        public override string ToString()
        {
            // Null parts print as empty: EventId 12, HeatId unset and Lane 4 give "Event: 12,
            // Heat: , Lane: 4".
            return string.Format("Event: {0}, Heat: {1}, Lane: {2}", EventId, HeatId, Lane);
        }
    }
}
