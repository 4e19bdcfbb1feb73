using System.Runtime.Serialization;

namespace DataModel.Serialization.Competition.Data
{
    [DataContract(Name = "CategoryLimit", Namespace = "")]
    public class CategoryLimitData
    {
        /// <summary>
        /// ID of the category
        /// </summary>
        [DataMember(Name = "CategoryId", Order = 1, IsRequired = true)]
        public long CategoryId { get; set; }
        /// <summary>
        /// Determines the time period type of the limit
        /// </summary>
        [DataMember(Name = "LimitType", Order = 2, IsRequired = true)]
        public LimitType LimitType { get; set; }
        /// <summary>
        /// The accepted timed result limit in time period of the competition
        /// </summary>
        [DataMember(Name = "LimitValue", Order = 3, IsRequired = true)]
        public decimal LimitValue { get; set; }
        /// <summary>
        /// The final B is not counted in club point results calculation
        /// </summary>
        [DataMember(Name = "OnlyFinalA", Order = 4, IsRequired = true)]
        public bool OnlyFinalA { get; set; }
        /// <summary>
        /// Defines that the category leaders should be ordered together in the grouped heats
        /// </summary>
        [DataMember(Name = "KeepTogether", Order = 5, IsRequired = false)]
        public bool KeepTogether { get; set; }
        /// <summary>
        /// Indicates that the heat order lets this category swim last
        /// </summary>
        [DataMember(Name = "HeatLast", Order = 6, IsRequired = false)]
        public bool HeatLast { get; set; }
    }
}
