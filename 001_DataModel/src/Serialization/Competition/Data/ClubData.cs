using System.Runtime.Serialization;

namespace DataModel.Serialization.Competition.Data
{
    /// <summary>
    /// Serialized as the "Club" element; every member but PriorityEntries is required when loading.
    /// </summary>
    [DataContract(Name = "Club", Namespace = "")]
    public class ClubData
    {
        /// <summary>
        /// ID of the club
        /// </summary>
        [DataMember(Name = "Id", Order = 1, IsRequired = true)]
        public long Id { get; set; }
        /// <summary>
        /// Shortened name of the club
        /// </summary>
        [DataMember(Name = "ShortName", Order = 2, IsRequired = true)]
        public required string ShortName { get; set; }
        /// <summary>
        /// Full name of the club
        /// </summary>
        [DataMember(Name = "Name", Order = 3, IsRequired = true)]
        public required string Name { get; set; }
        /// <summary>
        /// Full address of the club
        /// </summary>
        [DataMember(Name = "Address", Order = 4, IsRequired = true)]
        public required string Address { get; set; }
        /// <summary>
        /// Phone number of the club
        /// </summary>
        [DataMember(Name = "Phone", Order = 5, IsRequired = true)]
        public required string Phone { get; set; }
        /// <summary>
        /// Email address of the currency of the club
        /// </summary>
        [DataMember(Name = "Email", Order = 6, IsRequired = true)]
        public required string Email { get; set; }
        /// <summary>
        /// Web URL of the club
        /// </summary>
        [DataMember(Name = "WebUrl", Order = 7, IsRequired = true)]
        public required string WebUrl { get; set; }
        /// <summary>
        /// Name of the main contact person of the club
        /// </summary>
        [DataMember(Name = "Contact", Order = 8, IsRequired = true)]
        public required string Contact { get; set; }
        /// <summary>
        /// Shortened name of the country of the club
        /// </summary>
        [DataMember(Name = "Country", Order = 9, IsRequired = true)]
        public required string Country { get; set; }
        /// <summary>
        /// ID of the club in WEB registration system of the event organizer
        /// </summary>
        [DataMember(Name = "WebId", Order = 10, IsRequired = true)]
        public int WebId { get; set; }
        /// <summary>
        /// Region mapping of the club
        /// </summary>
        [DataMember(Name = "Region", Order = 11, IsRequired = true)]
        public required string Region { get; set; }
        /// <summary>
        /// The fee that is required to pay by the club pro participants during entrysheet generation
        /// </summary>
        [DataMember(Name = "EntryFee", Order = 12, IsRequired = true)]
        public int EntryFee { get; set; }
        /// <summary>
        /// Entries of the club shoud be placed on the heatsheet with higher priority as the timefinal
        /// </summary>
        [DataMember(Name = "PriorityEntries", Order = 13, IsRequired = false)]
        public bool PriorityEntries { get; set; }
    }
}
