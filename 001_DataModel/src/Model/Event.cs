using DataModel.Extensions;

namespace DataModel;

/// <summary>
/// An event (race) of the competition: distance, stroke, gender and categories, with its entries and heats.
/// </summary>
public class Event : IIdentity
{
    public Event(long id, string name, int eventNumber, Category[] categories, Seeding seeding, EventType eventType,
        Event? eventParent, Distance distance, Stroke stroke, Gender gender, LimitType limitType, decimal limitValue)
    {
        Id = id;
        Name = name;
        EventNumber = eventNumber;
        Categories = categories ?? [];
        Seeding = seeding;
        EventType = eventType;
        EventParentId = eventParent?.Id ?? 0;
        Distance = distance;
        Stroke = stroke;
        Gender = gender;
        EventLimit = new EventLimit(limitType, limitValue, false);
    }

    public long Id { get; }
    public string Name { get; set; }
    public int EventNumber { get; set; }
    public Category[] Categories { get; set; }
    public Seeding Seeding { get; set; }
    public EventType EventType { get; set; }
    public Distance Distance { get; set; }
    public Stroke Stroke { get; set; }
    public Gender Gender { get; set; }
    public Session Session { get; set; } = null!;
    public EventLimit EventLimit { get; set; }
    public List<CategoryLimit> EventLimits { get; } = [];
    public int Duration { get; set; }
    public int CursortStartPosition { get; set; }
    public EventStatus EventStatus { get; set; }
    public int SplitLength { get; set; }
    public int ReservesLimit { get; set; }
    public int ReservesPrintLimit { get; set; } = -1;
    public int FinaHeatsCount { get; set; }
    public ResultsGroup ResultsGrouping { get; set; }
    public long EventParentId { get; set; }
    public int FinalBlockHeatsCount { get; set; }
    public bool JackpotEnabled { get; set; }

    /// <summary>
    /// Seconds behind the heat winner within which swimmers share the jackpot.
    /// </summary>
    public decimal JackpotGap { get; set; }
    public EventPrintSettings PrintSettings { get; set; } = new();

    public bool IsRelay => Distance.IsRelay;

    /// <summary>
    /// Events follow each other by number within a session.
    /// </summary>
    public int Order => EventNumber;

    /// <summary>
    /// Individual or relay entries of the event.
    /// </summary>
    public List<EntryBase> GetEntries()
    {
        var context = new DataContext();
        return IsRelay
            ? context.RelayEntries.Where(e => e.Event.Id == Id).Cast<EntryBase>().ToList()
            : context.IndividualEntries.Where(e => e.Event.Id == Id).Cast<EntryBase>().ToList();
    }

    public List<Heat> GetHeats() => new DataContext().Heats.Where(h => h.Event.Id == Id).OrderBy(h => h.HeatNumber).ToList();

    /// <summary>
    /// Accepted entries with a result, by final time with the disqualified last. The competition type does not change which entries count.
    /// </summary>
    public List<EntryBase> GetResults(CompetitionType competitionType) => GetEntries().Where(e => e.IsAccepted && e.HasFinished).OrderBy(e => e.IsDisqualified).ThenBy(e => e.FinalTime.Time).ToList();

    public List<EntryBase> GetResultsByCategory(Category[] categories) => GetResults(default).Where(e => e.MatchCategory(categories)).ToList();

    public List<EntryBase> GetResultsByYear(string region, int[] years) => GetResults(default).Where(e => e.MatchYear(region, years)).ToList();

    /// <summary>
    /// Birth years of the swimmers entered, the oldest first.
    /// </summary>
    public List<int> CompetitorsBirthYears() => GetCompetitorYears(GetEntries());

    public List<int> GetCompetitorYears(IEnumerable<EntryBase> entries) => entries.SelectMany(e => e.BirthYears).Distinct().Order().ToList();

    /// <summary>
    /// The event's own split length, else the distance's when it keeps its default, else the competition's.
    /// </summary>
    public int GetSplitLength()
    {
        if (SplitLength > 0)
        {
            return SplitLength;
        }

        return Distance.UseDefaultSplitLength && Distance.SplitLength > 0 ? Distance.SplitLength : new DataContext().Competition.SplitLength;
    }

    /// <summary>
    /// Places the entries by final time: equal times share a place and the next place is skipped. Disqualified,
    /// out-of-competition and unfinished entries get no place (zero).
    /// </summary>
    public void SetPositionsByFinalTime(IEnumerable<EntryBase> entries)
    {
        var ranked = new List<EntryBase>();
        foreach (var entry in entries)
        {
            if (entry.HasFinished && !entry.IsDisqualified && !entry.OutOfCompetition && entry.FinalTime.Time > 0)
            {
                ranked.Add(entry);
            }
            else
            {
                entry.Position = 0;
            }
        }

        ranked.Sort((a, b) => a.FinalTime.CompareTo(b.FinalTime));
        for (var i = 0; i < ranked.Count; i++)
        {
            ranked[i].Position = i > 0 && ranked[i].FinalTime == ranked[i - 1].FinalTime ? ranked[i - 1].Position : i + 1;
        }
    }

    /// <summary>
    /// Entries neither withdrawn nor deregistrated that were not placed into a heat.
    /// </summary>
    public List<EntryBase> GetReserves() => GetEntries().Where(e => !e.Withdrawn && !e.Deregistrated && e.Heat == null).OrderBy(e => e.EntryTime.Time == 0 ? decimal.MaxValue : e.EntryTime.Time).ToList();

    public string GetCategoriesShortText() => string.Join(", ", Categories.Select(c => c.ShortName));

    public string CategoriesShortText => GetCategoriesShortText();

    public string CategoriesNames => string.Join(", ", Categories.Select(c => c.Name));

    /// <summary>
    /// The split length set on the event itself (zero when it takes the default).
    /// </summary>
    public int OriginalSplitLength => SplitLength;

    public override string ToString() => Name;
}
