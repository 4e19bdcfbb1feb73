/*
 * Per-event print options: one flag set for start lists and one for results, every flag false by
 * default, and each set can be duplicated by Copy.
 */
namespace DataModel;

public class EventPrintSettings
{
    /// <summary>
    /// Each EventPrintSettings gets its own new sets, so events share options only when one set is
    /// assigned to several.
    /// </summary>
    public EventPrintSeedingSettings PrintSeedingSettings { get; set; } = new();
    public EventPrintResultsSettings PrintResultsSettings { get; set; } = new();
}

public class EventPrintSeedingSettings
{
    public bool PrintBirthYear { get; set; }
    public bool SeparatePages { get; set; }
    public bool PrintRecords { get; set; }
    public bool PrintCategory { get; set; }
    public bool PrintEntryTime { get; set; }
    public bool OneColumn { get; set; }
    public bool PrintReserves { get; set; }
    public bool PrintClubFullName { get; set; }

    /// <summary>
    /// MemberwiseClone copies shallowly; since every property is a bool the copy is independent,
    /// but an added reference-type property would be shared.
    /// </summary>
    public EventPrintSeedingSettings Copy() => (EventPrintSeedingSettings)MemberwiseClone();
}

public class EventPrintResultsSettings
{
    public bool SeparatePages { get; set; }
    public bool PrintRecords { get; set; }
    public bool PrintBirthYear { get; set; }
    public bool PrintSplits { get; set; }
    public bool PrintCategories { get; set; }
    public bool PrintHeat { get; set; }
    public bool PrintDelay { get; set; }
    public bool PrintSplitPosition { get; set; }
    public bool PrintPositionPoints { get; set; }
    public bool PrintDisqualification { get; set; }
    public bool PrintResultClass { get; set; }
    public bool PrintFinaPoints { get; set; }
    public bool PrintMastersPoints { get; set; }

    public EventPrintResultsSettings Copy() => (EventPrintResultsSettings)MemberwiseClone();
}
