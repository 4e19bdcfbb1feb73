/*
 * Defines the XML contract for an event and its limit. It covers the session and categories
 * referenced by ID, the distance and stroke referenced by text, scheduling and status values,
 * print settings and per-category limits. Elements from Order 24 onward are optional, so a record
 * lacking them reads back with zero or false.
 */
using System.Runtime.Serialization;

namespace DataModel.Serialization.Competition.Data
{
    [DataContract(Name = "Event", Namespace = "")]
    public class EventData
    {
        [DataMember(Name = "Id", Order = 1, IsRequired = true)]
        public long Id { get; set; }

        /// <summary>
        /// Must match a session already in the context, or MapEvent throws.
        /// </summary>
        [DataMember(Name = "SessionId", Order = 2, IsRequired = true)]
        public long SessionId { get; set; }

        [DataMember(Name = "Name", Order = 3, IsRequired = true)]
        public required string Name { get; set; }

        [DataMember(Name = "EventNumber", Order = 4, IsRequired = true)]
        public int EventNumber { get; set; }

        /// <summary>
        /// Category IDs with no match in the context are left out of the mapped event.
        /// </summary>
        [DataMember(Name = "Categories", Order = 5, IsRequired = true)]
        public required IdList Categories { get; set; }

        [DataMember(Name = "Seeding", Order = 6, IsRequired = true)]
        public Seeding Seeding { get; set; }

        [DataMember(Name = "EventType", Order = 7, IsRequired = true)]
        public EventType EventType { get; set; }

        /// <summary>
        /// Matched against distance names in settings; if there is no match, MapEvent throws.
        /// </summary>
        [DataMember(Name = "Distance", Order = 8, IsRequired = true)]
        public required string Distance { get; set; }

        /// <summary>
        /// Matched against stroke short names in settings; if there is no match, MapEvent throws.
        /// </summary>
        [DataMember(Name = "Stroke", Order = 9, IsRequired = true)]
        public required string Stroke { get; set; }

        [DataMember(Name = "Gender", Order = 10, IsRequired = true)]
        public Gender Gender { get; set; }

        [DataMember(Name = "Duration", Order = 11, IsRequired = true)]
        public int Duration { get; set; }

        /// <summary>
        /// Feeds both the Event constructor arguments and the event's EventLimit property.
        /// </summary>
        [DataMember(Name = "EventLimit", Order = 12, IsRequired = true)]
        public required EventLimitData EventLimit { get; set; }

        [DataMember(Name = "EventStatus", Order = 13, IsRequired = true)]
        public EventStatus EventStatus { get; set; }

        [DataMember(Name = "Position", Order = 14, IsRequired = true)]
        public int Position { get; set; }

        [DataMember(Name = "CursorStartPosition", Order = 15, IsRequired = true)]
        public int CursorStartPosition { get; set; }

        [DataMember(Name = "SplitLength", Order = 16, IsRequired = true)]
        public int SplitLength { get; set; }

        [DataMember(Name = "ReservesLimit", Order = 17, IsRequired = true)]
        public int ReservesLimit { get; set; }

        [DataMember(Name = "FinaHeatsCount", Order = 18, IsRequired = true)]
        public int FinaHeatsCount { get; set; }

        [DataMember(Name = "ResultsGrouping", Order = 19, IsRequired = true)]
        public ResultsGroup ResultsGrouping { get; set; }

        [DataMember(Name = "PrintSeedingSettings", Order = 20, IsRequired = true)]
        public required PrintSeedingSettingsData PrintSeedingSettings { get; set; }

        [DataMember(Name = "PrintResultsSettings", Order = 21, IsRequired = true)]
        public required PrintResultsSettingsData PrintResultsSettings { get; set; }

        /// <summary>
        /// Copied unchanged into EventParentId.
        /// </summary>
        [DataMember(Name = "EventParent", Order = 22, IsRequired = true)]
        public long EventParent { get; set; }

        /// <summary>
        /// A limit whose category ID is unknown is skipped when the event is mapped.
        /// </summary>
        [DataMember(Name = "CategoryLimits", Order = 23, IsRequired = true)]
        public required List<CategoryLimitData> CategoryLimits { get; set; }

        [DataMember(Name = "ReservesPrintLimit", Order = 24, IsRequired = false)]
        public int ReservesPrintLimit { get; set; }

        /// <summary>
        /// When false, MapEvent ignores ReservesPrintLimit and sets -1 instead.
        /// </summary>
        [DataMember(Name = "ReservesPrintLimitSpecified", Order = 25, IsRequired = false)]
        public bool ReservesPrintLimitSpecified { get; set; }

        [DataMember(Name = "FinalBlockHeatsCount", Order = 26, IsRequired = false)]
        public int FinalBlockHeatsCount { get; set; }

        [DataMember(Name = "JackpotEnabled", Order = 27, IsRequired = false)]
        public bool JackpotEnabled { get; set; }

        /// <summary>
        /// Stored in hundredths; MapEvent divides by 100, so 125 becomes 1.25.
        /// </summary>
        [DataMember(Name = "JackpotGap", Order = 28, IsRequired = false)]
        public int JackpotGap { get; set; }
    }

    /// <summary>
    /// The event-wide limit; MapEventLimit copies all three fields into an EventLimit.
    /// </summary>
    [DataContract(Name = "EventLimit", Namespace = "")]
    public class EventLimitData
    {
        [DataMember(Name = "LimitType", Order = 1, IsRequired = true)]
        public LimitType LimitType { get; set; }

        [DataMember(Name = "LimitValue", Order = 2, IsRequired = true)]
        public decimal LimitValue { get; set; }

        [DataMember(Name = "OnlyFinalA", Order = 3, IsRequired = true)]
        public bool OnlyFinalA { get; set; }
    }

    /// <summary>
    /// Serializes as Events with one Event element per record.
    /// </summary>
    [CollectionDataContract(Name = "Events", Namespace = "", ItemName = "Event")]
    public class EventList : List<EventData>
    {

    }
}
