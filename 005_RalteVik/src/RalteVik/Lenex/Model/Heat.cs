/*
 * Maps a HEAT element to and from a Heat holding ids, a number, an order, a time of day and two
 * coded enums; Event.FromXml builds its Heats list through this FromXml.
 */
using System.Xml.Linq;

namespace RalteVik.Lenex.Model
{
    public class Heat : IValidatable, IXmlSerializable
    {
        /// <summary>
        /// AgeGroupId and HeatId are plain integers stored exactly as read, and no other object is
        /// looked up from them here.
        /// </summary>
        public int? AgeGroupId { get; set; }
        public Time? Daytime { get; set; }
        /// <summary>
        /// Final takes one of the four codes A to D; an absent attribute leaves it null.
        /// </summary>
        [AcceptedValues(Values = new string[] { "A","B","C","D" })]
        public FinalType? Final { get; set; }
        public int? HeatId { get; set; }
        [Required]
        public int? Number { get; set; }
        public int? Order { get; set; }
        [AcceptedValues(Values = new string[] { "SEEDED","INOFFICIAL","OFFICIAL" })]
        public HeatStatusType? Status { get; set; }

        public static Heat FromXml(XElement el)
        {
            // A null element returns null rather than an empty Heat.
            if (el == null)
                return null;

            var obj = new Heat()
            {
                AgeGroupId = el.GetAttrValueInt("agegroupid"),
                Daytime = el.GetAttrValueTime("daytime"),
                Final = el.GetAttrValueFromDescription<FinalType>("final"),
                HeatId = el.GetAttrValueInt("heatid"),
                Number = el.GetAttrValueInt("number"),
                Order = el.GetAttrValueInt("order"),
                Status = el.GetAttrValueFromDescription<HeatStatusType>("status")
            };

            return obj;
        }

        public XElement Serialize()
        {
            var el = new XElement("HEAT",
                AgeGroupId.ToXAttribute("agegroupid"),
                Daytime.ToXAttribute("daytime"),
                Final.ToXAttribute("final"),
                HeatId.ToXAttribute("heatid"),
                Number.ToXAttribute("number"),
                Order.ToXAttribute("order"),
                Status.ToXAttribute("status")
            );
            return el;
        }

        public override string ToString()
        {
            // Only Number is shown, so heat 2 prints "2" and an unset Number prints an empty
            // string.
            return string.Format("{0}", Number);
        }
    }
}
