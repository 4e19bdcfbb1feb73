/*
 * Defines the model's enumerations and result codes, each value given explicitly so that
 * reordering the members leaves the numbers unchanged.
 */
namespace DataModel;

public enum Gender
{
    Male = 1,
    Female = 2,
    /// <summary>
    /// EntryRelay.MatchCategory lets a Mix category accept teams of either gender.
    /// </summary>
    Mix = 3
}

public enum EventType
{
    Heat = 0,
    Semifinal = 1,
    Final = 2,
    /// <summary>
    /// LocalizationManager names both qualification types as heats and numbers them plainly.
    /// </summary>
    QualifyIndividual = 3,
    QualifyRelay = 4
}

public enum EventStatus
{
    Created = 0,
    Seeded = 1,
    Finished = 2
}

public enum Seeding
{
    /// <summary>
    /// Normal is zero, so an unset Seeding is Normal.
    /// </summary>
    Normal = 0,
    Circle = 1
}

public enum LimitType
{
    /// <summary>
    /// NoLimit is zero, the value of an unset LimitType.
    /// </summary>
    NoLimit = 0,
    HeatsLimit = 1,
    CompetitorsLimit = 2
}

public enum Timing
{
    Manual = 0,
    Semiautomatic = 1,
    Automatic = 2
}

/// <summary>
/// Values match the flags of <see cref="DistanceType"/> and <see cref="StrokeType"/>, so a competition type casts to them.
/// </summary>
public enum CompetitionType
{
    Fina = 1,
    Masters = 2,
    Finswimming = 4
}

public enum ResultLoadType
{
    Manual = 0,
    Omega = 1,
    Quantum = 2
}

/// <summary>
/// Members combine: Fina | Individual is 9, so one value can mark both the sport and whether the
/// distance is individual or relay.
/// </summary>
[Flags]
public enum DistanceType
{
    None = 0,
    Fina = 1,
    Masters = 2,
    Finswimming = 4,
    Individual = 8,
    Relay = 16
}

[Flags]
public enum StrokeType
{
    None = 0,
    Fina = 1,
    Masters = 2,
    Finswimming = 4
}

public enum RelayCategoryType
{
    Default = 0,
    Junior = 1,
    Senior = 2
}

public enum ResultsGroup
{
    All = 0,
    ByCategory = 1,
    ByHeat = 2,
    ByYear = 3
}

public enum ResultsSort
{
    Time = 0,
    Points = 1
}

public enum PointsType
{
    Fina = 1,
    Position = 2,
    Category = 3,
    Masters = 4
}

public enum IndividualPoints
{
    AllEntries = 0,
    AllFinishedEntries = 1,
    SpecificEventCount = 2,
    TimesSummary = 3
}

public enum FinalPosition
{
    Total = 0,
    ByCategory = 1,
    ByYear = 2
}

public enum UpdateOption
{
    Automatic = 0,
    Notify = 1,
    Never = 2
}

/// <summary>
/// Codes of <see cref="LoadEntryLineResult"/>; the callers pass them as integers.
/// </summary>
public static class LoadResultType
{
    public const int Ok = 0;
    public const int Update = 1;
    public const int Warning = 2;
    public const int Error = 3;
}
