using System.Runtime.Serialization;

namespace DataModel.Serialization.Competition.Old
{
    /// <summary>
    /// Serialized as the "Stroke" element with an empty namespace.
    /// </summary>
    [DataContract(Name = "Stroke", Namespace = "")]
    public class StrokeData
    {
        // Properties
        /// <summary>
        /// Name of the stroke type
        /// </summary>
        [DataMember(Name = "Name", Order = 1, IsRequired = true)]
        public required string Name { get; set; }
        /// <summary>
        /// Short name of the stroke type
        /// </summary>
        [DataMember(Name = "ShortName", Order = 2, IsRequired = true)]
        public required string ShortName { get; set; }
        /// <summary>
        /// CSTV short name of the stroke type
        /// </summary>
        [DataMember(Name = "CstvShortName", Order = 3)]
        public string CstvShortName { get; set; } = string.Empty;
        /// <summary>
        /// Type of the competition stroke
        /// </summary>
        [DataMember(Name = "CompetitionType", Order = 4)]
        public string CompetitionType { get; set; } = string.Empty;

        /// <summary>
        /// Typed view over CompetitionType, not written to XML.
        /// </summary>
        [IgnoreDataMember]
        public StrokeType CompetitionTypeValue
        {
            // Text that is empty or names no StrokeType member gives the enum default, zero, with
            // no error.
            get
            {
                // Matching is case-sensitive because no ignoreCase argument is passed.
                Enum.TryParse(CompetitionType, out StrokeType result);
                return result;
            }
            // Stores the member name, for example a value whose name is Freestyle is stored as
            // "Freestyle", which parses back through the getter.
            set { CompetitionType = value.ToString(); }
        }
    }
}
