/*
 * Maps a POOL element to and from a Pool with a name, a lane range, a temperature and one of four
 * pool type codes. Both Meet and MeetInfo build their POOL child through this FromXml.
 */
using System;
using System.Xml.Linq;

namespace RalteVik.Lenex.Model
{
    public class Pool : IValidatable, IXmlSerializable
    {
        public string Name { get; set; }
        /// <summary>
        /// LaneMax and LaneMin are read and written as independent integers, each null when its
        /// attribute is absent.
        /// </summary>
        public int? LaneMax { get; set; }
        public int? LaneMin { get; set; }
        public int? Temperature { get; set; }
        [AcceptedValues(Values = new string[] { "INDOOR","OUTDOOR","LAKE","OCEAN" })]
        public PoolType? Type { get; set; }

        public static Pool FromXml(XElement el)
        {
            // A null element returns null rather than an empty Pool.
            if (el == null)
                return null;

            var obj = new Pool()
            {
                Name = el.GetAttrValue("name"),
                LaneMax = el.GetAttrValueInt("lanemax"),
                LaneMin = el.GetAttrValueInt("lanemin"),
                Temperature = el.GetAttrValueInt("temperature"),
                Type = el.GetAttrValueFromDescription<PoolType>("type"),
            };

            return obj;
        }

        public XElement Serialize()
        {
            var el = new XElement("POOL",
                Name.ToXAttribute("name"),
                LaneMax.ToXAttribute("lanemax"),
                LaneMin.ToXAttribute("lanemin"),
                Temperature.ToXAttribute("temperature"),
                Type.ToXAttribute("type")
            );
            return el;
        }

        public override string ToString()
        {
            // Returns Name, so a pool without one shows null.
            return Name;
        }
    }
}
