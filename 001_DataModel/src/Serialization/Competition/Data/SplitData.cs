using System.Runtime.Serialization;

namespace DataModel.Serialization.Competition.Data
{
    /// <summary>
    /// Stored split: distance in metres and the time as TimePeriod text.
    /// </summary>
    [DataContract(Name = "Split", Namespace = "")]
    public class SplitData
    {
        [DataMember(Name = "Distance", Order = 1, IsRequired = true)]
        public int Distance { get; set; }

        [DataMember(Name = "Time", Order = 2, IsRequired = true)]
        public required string Time { get; set; }
    }
}
