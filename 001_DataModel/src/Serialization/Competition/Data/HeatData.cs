/*
 * Defines the XML contract for a heat, tied to its event by ID, and for its list.
 */
using System.Runtime.Serialization;

namespace DataModel.Serialization.Competition.Data
{
    [DataContract(Name = "Heat", Namespace = "")]
    public class HeatData
    {
        [DataMember(Name = "Id", Order = 1, IsRequired = true)]
        public long Id { get; set; }

        /// <summary>
        /// Must match an event already in the context, or MapHeat throws.
        /// </summary>
        [DataMember(Name = "EventId", Order = 2, IsRequired = true)]
        public long EventId { get; set; }

        [DataMember(Name = "Name", Order = 3, IsRequired = true)]
        public required string Name { get; set; }

        [DataMember(Name = "HeatNumber", Order = 4, IsRequired = true)]
        public int HeatNumber { get; set; }

        /// <summary>
        /// Optional; when it is null or empty, MapHeat uses HeatNumber as the text instead.
        /// </summary>
        [DataMember(Name = "HeatNumberText", Order = 5, IsRequired = false)]
        public string HeatNumberText { get; set; }
    }

    [CollectionDataContract(Name = "Heats", Namespace = "", ItemName = "Heat")]
    public class HeatList : List<HeatData>
    {

    }
}
