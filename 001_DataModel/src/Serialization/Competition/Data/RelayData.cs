/*
 * Data contract for one stored relay entry and its list type. Plain ids tie the entry to its club,
 * event and heat, and Competitors is an IdList. Times, disqualification details, note and reaction
 * time are kept as text, and bool flags record the entry's state. The first nineteen members are
 * required, so reading a Relay element that lacks any of them throws, while Splits, Withdrawn and
 * LateEntry may be absent.
 */
using System.Runtime.Serialization;

namespace DataModel.Serialization.Competition.Data
{
    /// <summary>
    /// Stored relay entry, linked by ids to its club, event, heat and swimmers.
    /// </summary>
    [DataContract(Name = "Relay", Namespace = "")]
    public class RelayData
    {
        [DataMember(Name = "Id", Order = 1, IsRequired = true)]
        public long Id { get; set; }

        [DataMember(Name = "ClubId", Order = 2, IsRequired = true)]
        public long ClubId { get; set; }

        [DataMember(Name = "EventId", Order = 3, IsRequired = true)]
        public long EventId { get; set; }

        /// <summary>
        /// The C# required modifier only binds code that creates a RelayData with new; IsRequired
        /// is what makes the serializer demand the element on reading.
        /// </summary>
        [DataMember(Name = "Name", Order = 4, IsRequired = true)]
        public required string Name { get; set; }

        [DataMember(Name = "Competitors", Order = 5, IsRequired = true)]
        public required IdList Competitors { get; set; }

        [DataMember(Name = "EntryTime", Order = 6, IsRequired = true)]
        public required string EntryTime { get; set; }

        /// <summary>
        /// Times are text rather than TimeSpan, so their format is whatever the writing code uses,
        /// and an empty string still counts as a present element.
        /// </summary>
        [DataMember(Name = "FinalTime", Order = 7, IsRequired = true)]
        public required string FinalTime { get; set; }

        [DataMember(Name = "HeatId", Order = 8, IsRequired = true)]
        public long HeatId { get; set; }

        [DataMember(Name = "LaneNumber", Order = 9, IsRequired = true)]
        public int LaneNumber { get; set; }

        [DataMember(Name = "OutOfCompetition", Order = 10, IsRequired = true)]
        public bool OutOfCompetition { get; set; }

        [DataMember(Name = "Qualified", Order = 11, IsRequired = true)]
        public bool Qualified { get; set; }

        [DataMember(Name = "Deregistrated", Order = 12, IsRequired = true)]
        public bool Deregistrated { get; set; }

        [DataMember(Name = "DisqualificationRule", Order = 13, IsRequired = true)]
        public required string DisqualificationRule { get; set; }

        [DataMember(Name = "DisqualificationReason", Order = 14, IsRequired = true)]
        public required string DisqualificationReason { get; set; }

        [DataMember(Name = "GoToNextRound", Order = 15, IsRequired = true)]
        public bool GoToNextRound { get; set; }

        [DataMember(Name = "ParentEntryId", Order = 16, IsRequired = true)]
        public long ParentEntryId { get; set; }

        [DataMember(Name = "SubPosition", Order = 17, IsRequired = true)]
        public int SubPosition { get; set; }

        [DataMember(Name = "Note", Order = 18, IsRequired = true)]
        public required string Note { get; set; }

        [DataMember(Name = "ReactionTime", Order = 19, IsRequired = true)]
        public required string ReactionTime { get; set; }

        /// <summary>
        /// Optional: a relay without splits may leave it out.
        /// </summary>
        [DataMember(Name = "Splits", Order = 20, IsRequired = false)]
        public List<SplitData>? Splits { get; set; }

        /// <summary>
        /// Withdrawn and LateEntry are optional, so a relay stored without them reads back as
        /// false.
        /// </summary>
        [DataMember(Name = "Withdrawn", Order = 21, IsRequired = false)]
        public bool Withdrawn { get; set; }

        [DataMember(Name = "LateEntry", Order = 22, IsRequired = false)]
        public bool LateEntry { get; set; }
    }

    /// <summary>
    /// Written as a Relays element with one Relay element per item, in list order.
    /// </summary>
    [CollectionDataContract(Name = "Relays", Namespace = "", ItemName = "Relay")]
    public class RelayList : List<RelayData>
    {

    }
}
