/*
 * Maps a MEETINFO element to and from a MeetInfo: city, nation, course, date, time of day, a
 * qualification time and an optional Pool child. Entry reads its MeetInfo through this FromXml.
 */
using System;
using System.Xml.Linq;

namespace RalteVik.Lenex.Model
{
    public class MeetInfo : IValidatable, IXmlSerializable
    {
        public Pool Pool { get; set; }
        public string Approved { get; set; }
        /// <summary>
        /// City, Date and Nation carry a Required whose Context pattern matches paths containing
        /// /RECORD/; no other property here is marked Required.
        /// </summary>
        [Required(Context = ".*/RECORD/.*")]
        public string City { get; set; }
        [AcceptedValues(Values = new string[] { "LCM","SCM","SCY","SCM16","SCM20","SCM33","SCY20","SCY27","SCY33","SCY36","OPEN" })]
        public CourseType? Course { get; set; }
        [Required(Context = ".*/RECORD/.*")]
        public DateTime? Date { get; set; }
        public Time? Daytime { get; set; }
        public string Name { get; set; }
        [Required(Context = ".*/RECORD/.*")]
        public string Nation { get; set; }
        /// <summary>
        /// QualificationTime is parsed with GetAttrValueSwimTime, the same reader Entry uses for
        /// entrytime.
        /// </summary>
        public SwimTime? QualificationTime { get; set; }
        public string State { get; set; }

        public override string ToString()
        {
            // Name is optional, so ToString may return null.
            return Name;
        }

        public static MeetInfo FromXml(XElement el)
        {
            // Null in, null out, so a missing MEETINFO child gives a null MeetInfo.
            if (el == null)
                return null;

            var obj = new MeetInfo()
            {
                Approved = el.GetAttrValue("approved"),
                City = el.GetAttrValue("city"),
                Course = el.GetAttrValueFromDescription<CourseType>("course"),
                Date = el.GetAttrValueDate("date"),
                Daytime = el.GetAttrValueTime("daytime"),
                Name = el.GetAttrValue("name"),
                Nation = el.GetAttrValue("nation"),
                Pool = Model.Pool.FromXml(el.Element("POOL")),
                QualificationTime = el.GetAttrValueSwimTime("qualificationtime"),
                State = el.GetAttrValue("state")
            };

            return obj;
        }

        public XElement Serialize()
        {
            // Pool is added last, after every attribute, and at most one POOL child is written.
            var el = new XElement("MEETINFO",
                Approved.ToXAttribute("approved"),
                City.ToXAttribute("city"),
                Course.ToXAttribute("course"),
                Date.ToXAttribute("date"),
                Daytime.ToXAttribute("daytime"),
                Name.ToXAttribute("name"),
                Nation.ToXAttribute("nation"),
                QualificationTime.ToXAttribute("qualificationtime"),
                State.ToXAttribute("state"),
                Pool?.Serialize()
            );
            return el;
        }
    }
}
