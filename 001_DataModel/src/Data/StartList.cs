/*
 * Holds a start list ready for printing as a tree. Events contain heats, heats contain entries,
 * and each event also carries its own list of reserves. Every cell is a preformatted string, so
 * the printout only lays the values out. The Event and Heat references are kept for grouping and
 * headers.
 */
namespace DataModel.Data;

/// <summary>
/// A start list as printed: events with their heats, entries and reserves, the cells already as text.
/// </summary>
public class StartList
{
    public List<StartListEvent> Events { get; } = [];
}

public class StartListEvent
{
    public StartListEvent(Event evt, string header)
    {
        Event = evt;
        Header = header;
    }

    public Event Event { get; }
    public string Header { get; }
    public List<StartListHeat> Heats { get; } = [];
    /// <summary>
    /// Reserves sit beside the heats, not inside any heat.
    /// </summary>
    public List<StartListEntry> Reserves { get; } = [];
}

public class StartListHeat
{
    public StartListHeat(Heat heat)
    {
        Heat = heat;
    }

    public Heat Heat { get; }
    public List<StartListEntry> Entries { get; } = [];
}

/// <summary>
/// Holds the columns shared by individual and relay rows. The subclasses add a birth year for a
/// single swimmer, or a list of relay members, each with a name and birth year.
/// </summary>
public abstract class StartListEntry
{
    public string Lane { get; set; } = string.Empty;
    public string Heat { get; set; } = string.Empty;
    public string EntryName { get; set; } = string.Empty;
    public string EntryTime { get; set; } = string.Empty;
    public string Category { get; set; } = string.Empty;
    public string ClubName { get; set; } = string.Empty;
    public string ClubShortName { get; set; } = string.Empty;
}

public class StartListIndividualEntry : StartListEntry
{
    public string BirthYear { get; set; } = string.Empty;
}

public class StartListRelayEntry : StartListEntry
{
    public List<StartListRelayCompetitor> Competitors { get; } = [];
}

public class StartListRelayCompetitor
{
    public string FullName { get; set; } = string.Empty;
    public string BirthYear { get; set; } = string.Empty;
}
