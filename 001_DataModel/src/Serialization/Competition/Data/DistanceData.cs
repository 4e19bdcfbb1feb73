/*
 * Defines the XML contract for a distance definition and its list; MapDistance copies every field
 * into a Distance.
 */
using System.Runtime.Serialization;

namespace DataModel.Serialization.Competition.Data
{
    [DataContract(Name = "Distance", Namespace = "")]
    public class DistanceData
    {
        /// <summary>
        /// Events refer to distances by this name, which is looked up in settings when an event is
        /// mapped.
        /// </summary>
        [DataMember(Name = "Name", Order = 1, IsRequired = true)]
        public required string Name { get; set; }

        [DataMember(Name = "Length", Order = 2, IsRequired = true)]
        public int Length { get; set; }

        [DataMember(Name = "SplitLength", Order = 3, IsRequired = true)]
        public int SplitLength { get; set; }

        [DataMember(Name = "UseDefaultSplitLength", Order = 4, IsRequired = true)]
        public bool UseDefaultSplitLength { get; set; }

        [DataMember(Name = "SectionCount", Order = 5, IsRequired = true)]
        public int SectionCount { get; set; }

        [DataMember(Name = "DistanceType", Order = 6, IsRequired = true)]
        public DistanceType DistanceType { get; set; }
    }

    /// <summary>
    /// Serializes as Distances with one Distance element per record.
    /// </summary>
    [CollectionDataContract(Name = "Distances", Namespace = "", ItemName = "Distance")]
    public class DistanceList : List<DistanceData>
    {

    }
}
