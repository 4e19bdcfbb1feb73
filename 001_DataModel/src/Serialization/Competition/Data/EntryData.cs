/*
 * Defines the XML contract for an individual entry: competitor, event and heat referenced by ID,
 * times held as strings, status flags and a nested split list.
 */
using System.Runtime.Serialization;

namespace DataModel.Serialization.Competition.Data
{
    [DataContract(Name = "Entry", Namespace = "")]
    public class EntryData
    {
        [DataMember(Name = "Id", Order = 1, IsRequired = true)]
        public long Id { get; set; }

        /// <summary>
        /// If this ID or EventId has no match in the context, MapEntry returns null and no entry is
        /// built.
        /// </summary>
        [DataMember(Name = "CompetitorId", Order = 2, IsRequired = true)]
        public long CompetitorId { get; set; }

        [DataMember(Name = "EventId", Order = 3, IsRequired = true)]
        public long EventId { get; set; }

        /// <summary>
        /// Parsed with TimePeriod.ParseExact, together with FinalTime, when the entry is mapped.
        /// </summary>
        [DataMember(Name = "EntryTime", Order = 4, IsRequired = true)]
        public required string EntryTime { get; set; }

        [DataMember(Name = "FinalTime", Order = 5, IsRequired = true)]
        public required string FinalTime { get; set; }

        /// <summary>
        /// Zero or a negative value means the entry has no heat.
        /// </summary>
        [DataMember(Name = "HeatId", Order = 6, IsRequired = true)]
        public long HeatId { get; set; }

        [DataMember(Name = "LaneNumber", Order = 7, IsRequired = true)]
        public int LaneNumber { get; set; }

        [DataMember(Name = "OutOfCompetition", Order = 8, IsRequired = true)]
        public bool OutOfCompetition { get; set; }

        [DataMember(Name = "Qualified", Order = 9, IsRequired = true)]
        public bool Qualified { get; set; }

        [DataMember(Name = "Deregistrated", Order = 10, IsRequired = true)]
        public bool Deregistrated { get; set; }

        [DataMember(Name = "DisqualificationRule", Order = 11, IsRequired = true)]
        public required string DisqualificationRule { get; set; }

        [DataMember(Name = "DisqualificationReason", Order = 12, IsRequired = true)]
        public required string DisqualificationReason { get; set; }

        [DataMember(Name = "GoToNextRound", Order = 13, IsRequired = true)]
        public bool GoToNextRound { get; set; }

        [DataMember(Name = "ParentEntryId", Order = 14, IsRequired = true)]
        public long ParentEntryId { get; set; }

        [DataMember(Name = "SubPosition", Order = 15, IsRequired = true)]
        public int SubPosition { get; set; }

        [DataMember(Name = "Note", Order = 16, IsRequired = true)]
        public required string Note { get; set; }

        [DataMember(Name = "ReactionTime", Order = 17, IsRequired = true)]
        public required string ReactionTime { get; set; }

        /// <summary>
        /// MapSplit parses each split separately, and the splits are kept in this order.
        /// </summary>
        [DataMember(Name = "Splits", Order = 18, IsRequired = true)]
        public required List<SplitData> Splits { get; set; }

        /// <summary>
        /// Withdrawn and LateEntry are optional, so a record without them reads back as false.
        /// </summary>
        [DataMember(Name = "Withdrawn", Order = 19, IsRequired = false)]
        public bool Withdrawn { get; set; }

        [DataMember(Name = "LateEntry", Order = 20, IsRequired = false)]
        public bool LateEntry { get; set; }

    }

    /// <summary>
    /// Serializes as Entries with one Entry element per record.
    /// </summary>
    [CollectionDataContract(Name = "Entries", Namespace = "", ItemName = "Entry")]
    public class EntryList : List<EntryData>
    {

    }
}
