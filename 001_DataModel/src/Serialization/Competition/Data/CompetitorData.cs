/*
 * Defines the XML contract for one competitor record and its list, with elements written in the
 * Order shown and no XML namespace.
 */
using System.Runtime.Serialization;

namespace DataModel.Serialization.Competition.Data
{
    [DataContract(Name = "Competitor", Namespace = "")]
    public class CompetitorData
    {
        [DataMember(Name = "Id", Order = 1, IsRequired = true)]
        public long Id { get; set; }

        /// <summary>
        /// MapCompetitor resolves this against the context's clubs and throws if no club matches.
        /// </summary>
        [DataMember(Name = "ClubId", Order = 2, IsRequired = true)]
        public long ClubId { get; set; }

        [DataMember(Name = "FirstName", Order = 3, IsRequired = true)]
        public required string FirstName { get; set; }

        [DataMember(Name = "LastName", Order = 4, IsRequired = true)]
        public required string LastName { get; set; }

        [DataMember(Name = "Gender", Order = 5, IsRequired = true)]
        public Gender Gender { get; set; }

        [DataMember(Name = "BirthYear", Order = 6, IsRequired = true)]
        public int BirthYear { get; set; }

        [DataMember(Name = "RegistrationId", Order = 7, IsRequired = true)]
        public required string RegistrationId { get; set; }

        /// <summary>
        /// Optional, so a record written without it reads back as false.
        /// </summary>
        [DataMember(Name = "Withdrawn", Order = 8, IsRequired = false)]
        public bool Withdrawn { get; set; }
    }

    /// <summary>
    /// Serializes as a Competitors element holding one Competitor element per record.
    /// </summary>
    [CollectionDataContract(Name = "Competitors", Namespace = "", ItemName = "Competitor")]
    public class CompetitorList : List<CompetitorData>
    {

    }
}
