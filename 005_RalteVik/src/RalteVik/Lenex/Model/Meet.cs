/*
 * Maps a MEET element to and from a Meet. FromXml reads twenty attributes, several with dotted
 * names such as city.en or result.url. It then builds five optional single children (AGEDATE,
 * CONTACT, POINTTABLE, POOL, QUALIFY) and three lists (CLUBS, FEES, SESSIONS); each child reader
 * returns null for a missing element. Serialize writes the attributes, then the single children,
 * then the lists in a fixed order.
 */
using System;
using System.Xml.Linq;
using System.Collections.Generic;

namespace RalteVik.Lenex.Model
{
    public class Meet : IValidatable, IXmlSerializable
    {
        public AgeDate AgeDate { get; set; }
        public Pool Pool { get; set; }
        public PointTable PointTable { get; set; }
        public Contact Contact { get; set; }
        public Qualify Qualify { get; set; }
        public int? Altitude { get; set; }
        /// <summary>
        /// City, Name and Nation are the Required attributes, but FromXml still leaves them null
        /// when absent and leaves that check to validation.
        /// </summary>
        [Required]
        public string City { get; set; }
        public string CityEn { get; set; }
        [AcceptedValues(Values = new string[] { "LCM","SCM","SCY","SCM16","SCM20","SCM33","SCY20","SCY27","SCY33","SCY36","OPEN" })]
        public CourseType? Course { get; set; }
        /// <summary>
        /// Deadline and DeadlineTime are kept apart: the date comes from GetAttrValueDate and the
        /// time of day from GetAttrValueTime, and each is written back as its own attribute.
        /// </summary>
        public DateTime? Deadline { get; set; }
        public Time? DeadlineTime { get; set; }
        public string HostClub { get; set; }
        public string HostClubUrl { get; set; }
        public int? MaxEntries { get; set; }
        [Required]
        public string Name { get; set; }
        public string NameEn { get; set; }
        [Required]
        public string Nation { get; set; }
        /// <summary>
        /// Number is a string here, whereas Event.Number is an int?, so the value is kept as text
        /// exactly as read.
        /// </summary>
        public string Number { get; set; }
        public string Organizer { get; set; }
        public string OrganizerUrl { get; set; }
        public string ResultUrl { get; set; }
        public string State { get; set; }
        public string SwrId { get; set; }
        [AcceptedValues(Values = new string[] { "AUTOMATIC","MANUAL3","MANUAL1" })]
        public TimingType? Timing { get; set; }
        /// <summary>
        /// Type is a free string, not an enum with AcceptedValues like Course and Timing, so any
        /// value is kept.
        /// </summary>
        public string Type { get; set; }

        public List<Session> Sessions { get; } = new List<Session>();
        public List<Club> Clubs { get; } = new List<Club>();
        /// <summary>
        /// Fees holds the meet-level fee list read from FEES/FEE, separate from each Event's single
        /// Fee.
        /// </summary>
        public List<Fee> Fees { get; } = new List<Fee>();
        
        public static Meet FromXml(XElement el)
        {
            // A null element yields null rather than an empty Meet.
            if (el == null)
                return null;

            var obj = new Meet()
            {
                Altitude = el.GetAttrValueInt("altitude"),
                City = el.GetAttrValue("city"),
                CityEn = el.GetAttrValue("city.en"),
                Course = el.GetAttrValueFromDescription<CourseType>("course"),
                Deadline = el.GetAttrValueDate("deadline"),
                DeadlineTime = el.GetAttrValueTime("deadlinetime"),
                HostClub = el.GetAttrValue("hostclub"),
                HostClubUrl = el.GetAttrValue("hostclub.url"),
                MaxEntries = el.GetAttrValueInt("maxentries"),
                Name = el.GetAttrValue("name"),
                NameEn = el.GetAttrValue("name.en"),
                Nation = el.GetAttrValue("nation"),
                Number = el.GetAttrValue("number"),
                Organizer = el.GetAttrValue("organizer"),
                OrganizerUrl = el.GetAttrValue("organizer.url"),
                ResultUrl = el.GetAttrValue("result.url"),
                State = el.GetAttrValue("state"),
                SwrId = el.GetAttrValue("swrid"),
                Timing = el.GetAttrValueFromDescription<TimingType>("timing"),
                Type = el.GetAttrValue("type"),

                AgeDate = Model.AgeDate.FromXml(el.Element("AGEDATE")),
                Contact = Model.Contact.FromXml(el.Element("CONTACT")),
                PointTable = Model.PointTable.FromXml(el.Element("POINTTABLE")),
                Pool = Model.Pool.FromXml(el.Element("POOL")),
                Qualify = Model.Qualify.FromXml(el.Element("QUALIFY")),
            };

            // The lists are filled after the object initializer because they are getter-only and
            // cannot be assigned there; items go into the existing instances.
            obj.Clubs.FillListItems(el, "CLUBS", "CLUB", Model.Club.FromXml);
            obj.Fees.FillListItems(el, "FEES", "FEE", Model.Fee.FromXml);
            obj.Sessions.FillListItems(el, "SESSIONS", "SESSION", Model.Session.FromXml);

            return obj;
        }


        public XElement Serialize()
        {
            // A child whose object is null comes through its ?. call as null, and XElement ignores
            // null content, so only the children that are present get written.
            var el = new XElement("MEET",
                Altitude.ToXAttribute("altitude"),
                City.ToXAttribute("city"),
                CityEn.ToXAttribute("city.en"),
                Course.ToXAttribute("course"),
                Deadline.ToXAttribute("deadline"),
                DeadlineTime.ToXAttribute("deadlinetime"),
                HostClub.ToXAttribute("hostclub"),
                HostClubUrl.ToXAttribute("hostclub.url"),
                MaxEntries.ToXAttribute("maxentries"),
                Name.ToXAttribute("name"),
                NameEn.ToXAttribute("name.en"),
                Nation.ToXAttribute("nation"),
                Number.ToXAttribute("number"),
                Organizer.ToXAttribute("organizer"),
                OrganizerUrl.ToXAttribute("organizer.url"),
                ResultUrl.ToXAttribute("result.url"),
                State.ToXAttribute("state"),
                SwrId.ToXAttribute("swrid"),
                Timing.ToXAttribute("timing"),
                Type.ToXAttribute("type"),

                AgeDate?.Serialize(),
                Contact?.Serialize(),
                PointTable?.Serialize(),
                Pool?.Serialize(),
                Qualify?.Serialize(),
                Clubs.ToXElement("CLUBS"),
                Fees.ToXElement("FEES"),
                Sessions.ToXElement("SESSIONS")
            );
            return el;
        }

        public override string ToString()
        {
            // Returns Name directly, so an unnamed meet gives null rather than an empty string.
            return Name;
        }
    }
}
