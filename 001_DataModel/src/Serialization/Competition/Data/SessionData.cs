/*
 * Data contract for one session of the competition, and the list type that writes sessions as
 * Session elements under Sessions. The first seven members are required when reading, while Note,
 * Position and BlockName may be absent. Because the serializer runs no initializer, a missing Note
 * reads as null despite its empty default.
 */
using System.Runtime.Serialization;

namespace DataModel.Serialization.Competition.Data
{
    /// <summary>
    /// Stored session; the times are "HH:mm" text.
    /// </summary>
    [DataContract(Name = "Session", Namespace = "")]
    public class SessionData
    {
        [DataMember(Name = "Id", Order = 1, IsRequired = true)]
        public long Id { get; set; }

        [DataMember(Name = "SessionNumber", Order = 2, IsRequired = true)]
        public int SessionNumber { get; set; }

        [DataMember(Name = "Name", Order = 3, IsRequired = true)]
        public required string Name { get; set; }

        /// <summary>
        /// Date is a full DateTime, while the warm-up and begin times are separate text members.
        /// </summary>
        [DataMember(Name = "Date", Order = 4, IsRequired = true)]
        public DateTime Date { get; set; }

        [DataMember(Name = "WarmUpBegin", Order = 5, IsRequired = true)]
        public required string WarmUpBegin { get; set; }

        [DataMember(Name = "WarmUpEnd", Order = 6, IsRequired = true)]
        public required string WarmUpEnd { get; set; }

        [DataMember(Name = "SessionBegin", Order = 7, IsRequired = true)]
        public required string SessionBegin { get; set; }

        [DataMember(Name = "Note", Order = 8, IsRequired = false)]
        public string Note { get; set; } = string.Empty;

        /// <summary>
        /// A session stored without Position reads back as 0.
        /// </summary>
        [DataMember(Name = "Position", Order = 9, IsRequired = false)]
        public int Position { get; set; }

        [DataMember(Name = "BlockName", Order = 10, IsRequired = false)]
        public string? BlockName { get; set; }
    }

    [CollectionDataContract(Name = "Sessions", Namespace = "", ItemName = "Session")]
    public class SessionList : List<SessionData>
    {

    }
}
