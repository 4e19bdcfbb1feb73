/*
 * Holds age categories and the entry limits of events. A Category either takes a stored id or
 * draws a new one from IdentityGenerator. EventLimit keeps a limit type and value, and
 * CategoryLimit ties one such limit to a single category with two placement flags.
 */
namespace DataModel;

/// <summary>
/// An age category: by birth years, or by total age when <see cref="TotalAgeTo"/> is above zero.
/// </summary>
public class Category : IIdentity
{
    public Category(long id, string shortName, string name, Gender gender, int bornSince, int bornTo, bool printByYears, RelayCategoryType relayCategory)
    {
        Id = id;
        ShortName = shortName;
        Name = name;
        Gender = gender;
        BornSince = bornSince;
        BornTo = bornTo;
        PrintByYears = printByYears;
        RelayCategory = relayCategory;
    }

    public Category(string shortName, string name, Gender gender, int bornSince, int bornTo, bool printByYears, RelayCategoryType relayCategory)
        : this(IdentityGenerator.NextId(), shortName, name, gender, bornSince, bornTo, printByYears, relayCategory)
    {
    }

    public long Id { get; }
    public string ShortName { get; set; }
    public string Name { get; set; }
    public Gender Gender { get; set; }
    public int BornSince { get; set; }
    public int BornTo { get; set; }
    public bool PrintByYears { get; set; }
    public RelayCategoryType RelayCategory { get; set; }
    /// <summary>
    /// Empty by default; EntryRelay.MatchCategory treats an empty region as matching every club.
    /// </summary>
    public string Region { get; set; } = string.Empty;
    /// <summary>
    /// Relay categories by age compare the sum of the swimmers' ages with this range, both ends
    /// included; for example, ages 30+35+40+45 = 150 fits a range of 120 to 159.
    /// </summary>
    public int TotalAgeFrom { get; set; }
    public int TotalAgeTo { get; set; }
    public ResultsSort ResultsSortType { get; set; }

    /// <summary>
    /// Position of the category in lists; equal values keep the stored order.
    /// </summary>
    public int Order { get; set; }

    public override string ToString() => Name;
}

public class EventLimit
{
    /// <summary>
    /// A new Event builds its EventLimit through this constructor with OnlyFinalA false.
    /// </summary>
    public EventLimit(LimitType limitType, decimal limitValue, bool onlyFinalA)
    {
        LimitType = limitType;
        LimitValue = limitValue;
        OnlyFinalA = onlyFinalA;
    }

    public LimitType LimitType { get; set; }
    public decimal LimitValue { get; set; }
    public bool OnlyFinalA { get; set; }
}

/// <summary>
/// Kept in Event.EventLimits, a list separate from the event's own EventLimit.
/// </summary>
public class CategoryLimit
{
    public CategoryLimit(Category category, EventLimit eventLimit)
    {
        Category = category;
        EventLimit = eventLimit;
    }

    public Category Category { get; set; }
    public EventLimit EventLimit { get; set; }
    public bool KeepTogether { get; set; }
    public bool HeatLast { get; set; }
}
