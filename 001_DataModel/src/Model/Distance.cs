/*
 * Describes the distances and strokes of events and keeps them in lists with lookups by exact,
 * case-sensitive name.
 */
namespace DataModel;

public class Distance
{
    public Distance(string name, int length, int splitLength, bool useDefaultSplitLength, DistanceType competitionType, int sectionCount)
    {
        Name = name;
        Length = length;
        SplitLength = splitLength;
        UseDefaultSplitLength = useDefaultSplitLength;
        CompetitionType = competitionType;
        SectionCount = sectionCount;
    }

    public string Name { get; set; }

    /// <summary>
    /// Length of the whole distance; for relays <see cref="SectionCount"/> is the number of legs (4x100 m: 400 and 4).
    /// </summary>
    public int Length { get; set; }
    /// <summary>
    /// Used by Event.GetSplitLength only when UseDefaultSplitLength is set and the value is above
    /// zero.
    /// </summary>
    public int SplitLength { get; set; }
    public bool UseDefaultSplitLength { get; set; }
    public DistanceType CompetitionType { get; set; }
    public int SectionCount { get; set; }

    /// <summary>
    /// Zero or one section means an individual distance.
    /// </summary>
    public bool IsRelay => SectionCount > 1;

    public override string ToString() => Name;
}

public class Stroke
{
    public Stroke(string name, string shortName, string cstvShortName, StrokeType competitionType)
    {
        Name = name;
        ShortName = shortName;
        CstvShortName = cstvShortName;
        CompetitionType = competitionType;
    }

    public string Name { get; set; }
    public string ShortName { get; set; }

    /// <summary>
    /// One letter used by the national federation's files (e.g. "V" for freestyle).
    /// </summary>
    public string CstvShortName { get; set; }
    public StrokeType CompetitionType { get; set; }

    public override string ToString() => Name;
}

public class DistanceCollection : List<Distance>
{
    /// <summary>
    /// Returns null when no name matches; with duplicate names, the earliest in the list wins.
    /// </summary>
    public Distance? TryFindByName(string name) => this.FirstOrDefault(d => string.Equals(d.Name, name, StringComparison.Ordinal));
}

public class StrokeCollection : List<Stroke>
{
    /// <summary>
    /// Matches the short name, not the full Name, with the same ordinal rules.
    /// </summary>
    public Stroke? TryFindByShortName(string shortName) => this.FirstOrDefault(s => string.Equals(s.ShortName, shortName, StringComparison.Ordinal));
}
