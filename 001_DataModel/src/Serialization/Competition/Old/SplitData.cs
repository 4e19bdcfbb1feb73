using System.Runtime.Serialization;

namespace DataModel.Serialization.Competition.Old
{
    /// <summary>
    /// Serialized as the "Split" element; both members are required, so a split without Distance or
    /// Time fails to load.
    /// </summary>
    [DataContract(Name = "Split", Namespace = "")]
    public class SplitData
    {
        // Properties
        /// <summary>
        /// Length of the swimming distance managed by the split
        /// </summary>
        [DataMember(Name = "Distance", Order = 1, IsRequired = true)]
        public int Distance { get; set; }
        /// <summary>
        /// Time period of the split
        /// </summary>
        [DataMember(Name = "Time", Order = 2, IsRequired = true)]
        public required string Time { get; set; }

        /// <summary>
        /// Time period value of the split
        /// </summary>
        [IgnoreDataMember]
        public TimePeriod TimeValue
        {
            // Parsed again on each read; the string stays the stored form and this is only a view
            // over it.
            get { return TimePeriod.ParseExact(Time); }
            set { Time = value.ToString(); }
        }
    }
}
