/*
 * Data contracts, with their list wrappers, for placing points, individual points rankings and
 * referees as the competition file stores them. Namespace "" keeps the XML elements unqualified,
 * and Order fixes their sequence. A member marked IsRequired makes DataContractSerializer fail to
 * read a document that lacks it.
 */
using System.Runtime.Serialization;

namespace DataModel.Serialization.Competition.Data
{
    /// <summary>
    /// Points for one placing, for individual and relay entries.
    /// </summary>
    [DataContract(Name = "PositionPoints", Namespace = "")]
    public class PositionPointsData
    {
        /// <summary>
        /// Each item pairs one placing with two point values: one for individual entries and one
        /// for relays.
        /// </summary>
        [DataMember(Name = "Position", Order = 1, IsRequired = true)]
        public int Position { get; set; }

        [DataMember(Name = "Individual", Order = 2, IsRequired = true)]
        public int Individual { get; set; }

        [DataMember(Name = "Relay", Order = 3, IsRequired = true)]
        public int Relay { get; set; }
    }

    /// <summary>
    /// Written as a root element PositionPointsList with one PositionPoints element per item.
    /// </summary>
    [CollectionDataContract(Name = "PositionPointsList", Namespace = "", ItemName = "PositionPoints")]
    public class PositionPointsList : List<PositionPointsData>
    {

    }

    /// <summary>
    /// Stored individual points ranking.
    /// </summary>
    [DataContract(Name = "IndividualPoints", Namespace = "")]
    public class IndividualPointsData
    {
        [DataMember(Name = "AllEvents", Order = 1, IsRequired = true)]
        public bool AllEvents { get; set; }

        [DataMember(Name = "Name", Order = 2, IsRequired = true)]
        public required string Name { get; set; }

        [DataMember(Name = "CompetitorsLimit", Order = 3, IsRequired = true)]
        public int CompetitorsLimit { get; set; }

        [DataMember(Name = "EventsNumber", Order = 4, IsRequired = true)]
        public int EventsNumber { get; set; }

        /// <summary>
        /// The writer fills this from the settings' IndividualPointsType.
        /// </summary>
        [DataMember(Name = "ScoreType", Order = 5, IsRequired = true)]
        public IndividualPoints ScoreType { get; set; }

        [DataMember(Name = "Gender", Order = 6, IsRequired = true)]
        public Gender Gender { get; set; }

        /// <summary>
        /// Ids of events, and below of categories; the writer takes them from the settings' Events
        /// and Categories.
        /// </summary>
        [DataMember(Name = "Events", Order = 7, IsRequired = true)]
        public required IdList Events { get; set; }

        [DataMember(Name = "Categories", Order = 8, IsRequired = true)]
        public required IdList Categories { get; set; }

        /// <summary>
        /// Optional; when missing (zero) the mapper takes Fina points.
        /// </summary>
        [DataMember(Name = "IndividualScoreType", Order = 9, IsRequired = false)]
        public PointsType IndividualScoreType { get; set; }
    }

    [CollectionDataContract(Name = "IndividualPointsList", Namespace = "", ItemName = "IndividualPoints")]
    public class IndividualPointsList : List<IndividualPointsData>
    {

    }

    [DataContract(Name = "Referee", Namespace = "")]
    public class RefereeData
    {
        /// <summary>
        /// The referee's own id, copied from Referee.Id.
        /// </summary>
        [DataMember(Name = "Id", Order = 1, IsRequired = true)]
        public long Id { get; set; }

        [DataMember(Name = "Name", Order = 2, IsRequired = true)]
        public required string Name { get; set; }

        [DataMember(Name = "Function", Order = 3, IsRequired = true)]
        public required string Function { get; set; }

        /// <summary>
        /// Optional on read. DataContractSerializer creates objects without running initializers,
        /// so the empty default holds only for objects built in code.
        /// </summary>
        [DataMember(Name = "Qualification", Order = 4, IsRequired = false)]
        public string Qualification { get; set; } = string.Empty;

        [DataMember(Name = "Club", Order = 5, IsRequired = false)]
        public string Club { get; set; } = string.Empty;
    }

    /// <summary>
    /// Written as a root element Referees with one Referee element per item.
    /// </summary>
    [CollectionDataContract(Name = "Referees", Namespace = "", ItemName = "Referee")]
    public class RefereeList : List<RefereeData>
    {

    }
}
