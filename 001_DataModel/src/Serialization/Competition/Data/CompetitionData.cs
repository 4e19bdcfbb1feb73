/*
 * Defines the Competition data contract that DataContractSerializer reads and writes as a flat XML
 * element with no namespace. Every member except the last three is marked IsRequired, so reading
 * fails when any of those elements is absent. The Order values fix the element sequence used on
 * write and expected on read.
 */
using System;
using System.Runtime.Serialization;

namespace DataModel.Serialization.Competition.Data;

[DataContract(Name = "Competition", Namespace = "")]
public class CompetitionData
{
    /// <summary>
    /// Order runs 1 to 26 without gaps, so a new member needs its own number, and renumbering
    /// changes the XML layout that existing files must match.
    /// </summary>
    [DataMember(Name = "Lanes", Order = 1, IsRequired = true)]
    public int Lanes { get; set; }

    [DataMember(Name = "LaneOffset", Order = 2, IsRequired = true)]
    public int LaneOffset { get; set; }

    [DataMember(Name = "FirstLane", Order = 3, IsRequired = true)]
    public int FirstLane { get; set; }

    [DataMember(Name = "SplitLength", Order = 4, IsRequired = true)]
    public int SplitLength { get; set; }

    [DataMember(Name = "PoolLength", Order = 5, IsRequired = true)]
    public int PoolLength { get; set; }

    /// <summary>
    /// The C# required modifier only makes object initializers in source set these strings; the
    /// IsRequired flag is what makes deserialization demand the element.
    /// </summary>
    [DataMember(Name = "Title", Order = 6, IsRequired = true)]
    public required string Title { get; set; }

    [DataMember(Name = "Club", Order = 7, IsRequired = true)]
    public required string Club { get; set; }

    [DataMember(Name = "Address", Order = 8, IsRequired = true)]
    public required string Address { get; set; }

    [DataMember(Name = "City", Order = 9, IsRequired = true)]
    public required string City { get; set; }

    [DataMember(Name = "DateFrom", Order = 10, IsRequired = true)]
    public DateTime DateFrom { get; set; }

    [DataMember(Name = "DateTo", Order = 11, IsRequired = true)]
    public DateTime DateTo { get; set; }

    [DataMember(Name = "EntriesDeadline", Order = 12, IsRequired = true)]
    public DateTime EntriesDeadline { get; set; }

    [DataMember(Name = "OnlineId", Order = 13, IsRequired = true)]
    public required string OnlineId { get; set; }

    [DataMember(Name = "FeeClub", Order = 14, IsRequired = true)]
    public int FeeClub { get; set; }

    [DataMember(Name = "FeeIndividual", Order = 15, IsRequired = true)]
    public int FeeIndividual { get; set; }

    [DataMember(Name = "FeeCompetitor", Order = 16, IsRequired = true)]
    public int FeeCompetitor { get; set; }

    [DataMember(Name = "FeeRelay", Order = 17, IsRequired = true)]
    public int FeeRelay { get; set; }

    [DataMember(Name = "FeeFinals", Order = 18, IsRequired = true)]
    public bool FeeFinals { get; set; }

    [DataMember(Name = "FeeOnlyAccepted", Order = 19, IsRequired = true)]
    public bool FeeOnlyAccepted { get; set; }

    [DataMember(Name = "TimeAccuracy", Order = 20, IsRequired = true)]
    public int TimeAccuracy { get; set; }

    /// <summary>
    /// DataContractSerializer writes enum values by member name, so renaming a member of these enum
    /// types breaks reading existing data.
    /// </summary>
    [DataMember(Name = "CompetitionType", Order = 21, IsRequired = true)]
    public CompetitionType CompetitionType { get; set; }

    [DataMember(Name = "ResultLoadType", Order = 22, IsRequired = true)]
    public ResultLoadType ResultLoadType { get; set; }

    [DataMember(Name = "Timing", Order = 23, IsRequired = true)]
    public Timing Timing { get; set; }

    /// <summary>
    /// With IsRequired false, a missing element leaves the property null instead of failing the
    /// read.
    /// </summary>
    [DataMember(Name = "ContactPerson", Order = 24, IsRequired = false)]
    public string? ContactPerson { get; set; }

    [DataMember(Name = "Phone", Order = 25, IsRequired = false)]
    public string? Phone { get; set; }

    [DataMember(Name = "Email", Order = 26, IsRequired = false)]
    public string? Email { get; set; }
}
