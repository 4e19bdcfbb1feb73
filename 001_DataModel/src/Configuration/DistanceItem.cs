/*
 * Holds one distance's settings as a data contract, serialized with its members in the set order.
 */
using System.Runtime.Serialization;

namespace DataModel.Configuration;

/// <summary>
/// Serialized data uses the contract name "Distance", not the class name.
/// </summary>
[DataContract(Name = "Distance")]
public class DistanceItem
{
    [DataMember(Order = 1)]
    public string Name {  get; set; } = string.Empty;

    [DataMember(Order = 2)]
    public int Length { get; set; }

    [DataMember(Order = 3)]
    public int SplitLength { get; set; }

    [DataMember(Order = 4)]
    public int SectionCount { get; set; }

    [DataMember(Order = 5)]
    public bool UseDefaultSplitLength { get; set; }

    [DataMember(Order = 6)]
    public DistanceType DistanceType { get; set; }

    public override string ToString()
    {
        // Text shows only Name, which is empty until set.
        return Name;
    }
}
