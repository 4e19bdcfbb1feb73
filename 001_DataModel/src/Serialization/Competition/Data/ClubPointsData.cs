using System.Runtime.Serialization;

namespace DataModel.Serialization.Competition.Data
{
    /// <summary>
    /// Serialized as the "ClubPoints" element. AllEvents defaults to true only for objects built in
    /// code; deserializing skips the initializer, and the element is required, so its value always
    /// comes from the file.
    /// </summary>
    [DataContract(Name = "ClubPoints", Namespace = "")]
    public class ClubPointsData
    {
        /// <summary>
        /// This makes the standard validation to accept all event numbers come from the startlist as valid pro the club point calculation
        /// </summary>
        [DataMember(Name = "AllEvents", Order = 1, IsRequired = true)]
        public bool AllEvents { get; set; } = true;
        /// <summary>
        /// Name of the ranking list
        /// </summary>
        [DataMember(Name = "Name", Order = 2, IsRequired = true)]
        public required string Name { get; set; }
        /// <summary>
        /// The scores of the clubs having more competitors then this value are dropped off the final results of
        /// the ranking list
        /// </summary>
        [DataMember(Name = "ClubsLimit", Order = 3, IsRequired = true)]
        public int ClubsLimit { get; set; }
        /// <summary>
        /// Gender of the competitors analysed
        /// </summary>
        [DataMember(Name = "Gender", Order = 4, IsRequired = true)]
        public Gender Gender { get; set; }
        /// <summary>
        /// Type of the invididual competition ranking list methodology that is used for the actual points calculation
        /// </summary>
        [DataMember(Name = "PointsType", Order = 5, IsRequired = true)]
        public PointsType PointsType { get; set; }
        /// <summary>
        /// Only club results pro events having this value of swimmers will be analysed
        /// Events where is less swimmers is dropped during the points calculation
        /// Relay competition result are not influence by this option
        /// </summary>
        [DataMember(Name = "EventCompetitorsLimit", Order = 6, IsRequired = true)]
        public int EventCompetitorsLimit { get; set; }
        /// <summary>
        /// List of events IDs that are part of the ranking analysation
        /// </summary>
        [DataMember(Name = "Events", Order = 7, IsRequired = true)]
        public required IdList Events { get; set; }
        /// <summary>
        /// List of category IDs that are part of the ranking analysation
        /// </summary>
        [DataMember(Name = "Categories", Order = 8, IsRequired = true)]
        public required IdList Categories { get; set; }
        /// <summary>
        /// Indicates that the jackpot methodology is used for points calculation when repeated competition
        /// is analysed at the same event
        /// </summary>
        [DataMember(Name = "UseJackpot", Order = 9, IsRequired = false)]
        public bool UseJackpot { get; set; }
    }
}
