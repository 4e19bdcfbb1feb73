/*
 * Data contract for a stroke, holding its full, short and one-character names and its StrokeType,
 * and the list type that writes strokes as Stroke elements under Strokes. All four members must be
 * present when reading.
 */
using System.Runtime.Serialization;

namespace DataModel.Serialization.Competition.Data
{
    /// <summary>
    /// Stored stroke; events refer to it by ShortName.
    /// </summary>
    [DataContract(Name = "Stroke", Namespace = "")]
    public class StrokeData
    {
        [DataMember(Name = "Name", Order = 1, IsRequired = true)]
        public required string Name { get; set; }

        [DataMember(Name = "ShortName", Order = 2, IsRequired = true)]
        public required string ShortName { get; set; }

        [DataMember(Name = "OneCharShortName", Order = 3, IsRequired = true)]
        public required string OneCharShortName { get; set; }

        [DataMember(Name = "StrokeType", Order = 4, IsRequired = true)]
        public StrokeType StrokeType { get; set; }
    }

    [CollectionDataContract(Name = "Strokes", Namespace = "", ItemName = "Stroke")]
    public class StrokeList : List<StrokeData>
    {

    }
}
