using System.Collections.ObjectModel;
using System.Runtime.Serialization;

namespace DataModel.Serialization.Competition.Old
{
    /// <summary>
    /// Serialized under the element name "Heat" with an empty namespace, so the stored XML tag does
    /// not follow the class name; renaming this contract breaks loading of existing files.
    /// </summary>
    [DataContract(Name = "Heat", Namespace = "")]
    public class RelayData
    {
        /// <summary>
        /// Shared by both directions of CompetitorsList, so stored text and parsed IDs always use
        /// the same delimiter.
        /// </summary>
        private const string Separator = ",";

        // Properties

        /// <summary>
        /// ID of the entry
        /// </summary>
        [DataMember(Name = "Id", Order = 1, IsRequired = true)]
        public long Id { get; set; }
        /// <summary>
        /// Entry time of the relay
        /// </summary>
        [DataMember(Name = "EntryTime", Order = 2)]
        public string EntryTime { get; set; } = string.Empty;
        /// <summary>
        /// Final time of the relay
        /// </summary>
        [DataMember(Name = "FinalTime", Order = 3)]
        public string FinalTime { get; set; } = string.Empty;
        /// <summary>
        /// Id of the heat where the entry attends
        /// </summary>
        [DataMember(Name = "HeatId", Order = 4)]
        public long HeatId { get; set; }
        /// <summary>
        /// Lane number where the relay is placed in the heat
        /// </summary>
        [DataMember(Name = "LineNumber", Order = 5)]
        public int LineNumber { get; set; }
        /// <summary>
        /// Determines that the result of the relay will not be included in the club points list
        /// </summary>
        [DataMember(Name = "OutOfCompetition", Order = 6)]
        public bool OutOfCompetition { get; set; }
        /// <summary>
        /// Determines that the relay is qualified to the next round
        /// </summary>
        [DataMember(Name = "Qualified", Order = 7)]
        public bool Qualified { get; set; }
        /// <summary>
        /// Determines that the relay has been deregistrated
        /// </summary>
        [DataMember(Name = "Deregistrated", Order = 8)]
        public bool Deregistrated { get; set; }
        /// <summary>
        /// Rule of disqualification for the entry
        /// </summary>
        [DataMember(Name = "DisqualificationRule", Order = 9)]
        public string DisqualificationRule { get; set; } = string.Empty;
        /// <summary>
        /// Reason of the disqualificiation for the entry
        /// </summary>
        [DataMember(Name = "DisqualificationReason", Order = 10)]
        public string DisqualificationReason { get; set; } = string.Empty;
        /// <summary>
        /// Determines that the relay goes to the next round
        /// </summary>
        [DataMember(Name = "GoToNextRound", Order = 11)]
        public bool GoToNextRound { get; set; }
        /// <summary>
        /// ID of the event within where the entry attends
        /// </summary>
        [DataMember(Name = "EventId", Order = 12)]
        public long EventId { get; set; }
        /// <summary>
        /// Name of the relay
        /// </summary>
        [DataMember(Name = "Name", Order = 13)]
        public string Name { get; set; } = string.Empty;
        /// <summary>
        /// ID of the club in whhich name the relay swims
        /// </summary>
        [DataMember(Name = "ClubId", Order = 14, IsRequired = true)]
        public long ClubId { get; set; }
        /// <summary>
        /// IDs of the competitors of the relay
        /// </summary>
        [DataMember(Name = "Competitors", Order = 15)]
        public string Competitors { get; set; } = string.Empty;
        /// <summary>
        /// ID of the entry for which the relay swims as parent
        /// </summary>
        [DataMember(Name = "ParentEntryId", Order = 16)]
        public long ParentEntryId { get; set; }
        /// <summary>
        /// Position of the relay's Team Entry when multiple teams swim in the same event by the club
        /// </summary>
        [DataMember(Name = "SubPosition", Order = 17)]
        public int SubPosition { get; set; }
        /// <summary>
        /// Note of the entry
        /// </summary>
        [DataMember(Name = "Note", Order = 18)]
        public string Note { get; set; } = string.Empty;
        /// <summary>
        /// Reaction time of the relay
        /// </summary>
        [DataMember(Name = "ReactionTime", Order = 19)]
        public string ReactionTime { get; set; } = string.Empty;
        /// <summary>
        /// List of splits of the result
        /// </summary>
        [DataMember(Name = "Splits", Order = 20)]
        public List<SplitData> Splits { get; set; } = [];

        /// <summary>
        /// Entry value of the relay
        /// </summary>
        [IgnoreDataMember]
        public TimePeriod EntryTimeValue
        {
            // Parses the stored text on every read, so a change to EntryTime shows up here at
            // once; how empty or malformed text is handled rests on TimePeriod.ParseExact.
            get { return TimePeriod.ParseExact(EntryTime); }
            // Writes the TimePeriod text form back, so the value round-trips only if ToString and
            // ParseExact agree on one format.
            set { EntryTime = value.ToString(); }
        }

        /// <summary>
        /// Final value of the relay
        /// </summary>
        [IgnoreDataMember]
        public TimePeriod FinalTimeValue
        {
            // Same rule as EntryTimeValue: parsed fresh from FinalTime on each read, with no
            // cached copy to keep in sync.
            get { return TimePeriod.ParseExact(FinalTime); }
            set { FinalTime = value.ToString(); }
        }

        /// <summary>
        /// Int ID converted array of the @Competitors property.
        /// </summary>
        [IgnoreDataMember]
        public ReadOnlyCollection<long> CompetitorsList
        {
            // Builds a new read-only list on each read, so changes made to an earlier list never
            // reach Competitors; assign the property to store IDs.
            get { return SerializationFormatter.StringToList(Competitors, Separator).AsReadOnly(); }
            // Replaces the whole Competitors text with the IDs joined by the separator, for
            // example 12, 15 and 20 become "12,15,20" if the formatter joins in order.
            set { Competitors = SerializationFormatter.ListToString(value, Separator); }
        }

        // Methods
        public RelayData() { }

        /// <summary>
        /// Runs after XML loading, where constructors and initializers are not run, so a file
        /// without a Splits element would otherwise leave the list null.
        /// </summary>
        [OnDeserialized]
        public void OnDeserialized(StreamingContext context)
        {
            Splits ??= [];
        }
    }
}
