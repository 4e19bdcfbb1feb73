using System.Runtime.Serialization;

namespace DataModel.Serialization.Competition.Data
{
    /// <summary>
    /// Serialized as the "Category" element; most members are required, so partial entries fail to
    /// load.
    /// </summary>
    [DataContract(Name = "Category", Namespace = "")]
    public class CategoryData
    {
        /// <summary>
        /// ID of the category
        /// </summary>
        [DataMember(Name = "Id", Order = 1, IsRequired = true)]
        public long Id { get; set; }
        /// <summary>
        /// Shortened name of the category
        /// </summary>
        [DataMember(Name = "ShortName", Order = 2, IsRequired = true)]
        public required string ShortName { get; set; }
        /// <summary>
        /// Name of the category
        /// </summary>
        [DataMember(Name = "Name", Order = 3, IsRequired = true)]
        public required string Name { get; set; }
        /// <summary>
        /// Gender accepted in the category
        /// </summary>
        [DataMember(Name = "Gender", Order = 4, IsRequired = true)]
        public Gender Gender { get; set; }
        /// <summary>
        /// Birthday of the swimmer must be after this date to attend to the category
        /// </summary>
        [DataMember(Name = "BornFrom", Order = 5, IsRequired = true)]
        public int BornFrom { get; set; }
        /// <summary>
        /// Birthday of the swimmer must be before this date to attend to the category
        /// </summary>
        [DataMember(Name = "BornTo", Order = 6, IsRequired = true)]
        public int BornTo { get; set; }
        /// <summary>
        /// Authorized region reference to the club the swimmer is enlisted in
        /// </summary>
        [DataMember(Name = "Region", Order = 8, IsRequired = true)]
        public string Region { get; set; } = string.Empty;
        /// <summary>
        /// Prints the results by year or not for this category in the startlist
        /// </summary>
        [DataMember(Name = "PrintByYears", Order = 7, IsRequired = true)]
        public bool PrintByYears { get; set; }
        /// <summary>
        /// Defines the ordering of the participants of an individual competition in this category during results generation
        /// </summary>
        [DataMember(Name = "ResultsSortType", Order = 9, IsRequired = true)]
        public ResultsSort ResultsSortType { get; set; }
        /// <summary>
        /// Start age of the total age span
        /// </summary>
        [DataMember(Name = "TotalAgeFrom", Order = 10, IsRequired = true)]
        public int TotalAgeFrom { get; set; }
        /// <summary>
        /// End of the total age span
        /// </summary>
        [DataMember(Name = "TotalAgeTo", Order = 11, IsRequired = true)]
        public int TotalAgeTo { get; set; }
        /// <summary>
        /// Type of the relay category for the club points calculation
        /// </summary>
        [DataMember(Name = "RelayCategory", Order = 12, IsRequired = false)]
        public RelayCategoryType RelayCategory { get; set; }
    }
}
