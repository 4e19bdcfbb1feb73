namespace DataModel;

/// <summary>
/// Results of one event, in groups (all, by category, by heat or by birth year).
/// </summary>
public class Results
{
    public Results(Event evt)
    {
        Event = evt;
    }

    public Event Event { get; }

    public List<ResultGroup> Groups { get; } = [];
}

/// <summary>
/// One group of an event's results with its own placings.
/// </summary>
public class ResultGroup
{
    private readonly DataContext context;

    public ResultGroup(Event evt, Category? category, string name, ResultsSort sortType, DataContext context, int? number = null)
    {
        Event = evt;
        Category = category;
        Name = name;
        SortType = sortType;
        Number = number;
        this.context = context;
    }

    public Event Event { get; }
    public Category? Category { get; }
    public string Name { get; }
    public ResultsSort SortType { get; }

    /// <summary>
    /// Heat number or birth year the group stands for, if any.
    /// </summary>
    public int? Number { get; }
    public List<Result> Results { get; } = [];

    /// <summary>
    /// Placed results first (by time, or by points when the group sorts by points; equal ones by their sub-position), then
    /// out-of-competition swims, then disqualifications.
    /// </summary>
    public void Sort()
    {
        var ordered = Results
            .OrderBy(r => r.Entry.IsDisqualified ? 2 : r.Entry.OutOfCompetition ? 1 : 0)
            .ThenByDescending(r => SortType == ResultsSort.Points ? r.Entry.Points : 0)
            .ThenBy(r => r.Entry.FinalTime.Time)
            .ThenBy(r => r.Entry.SubPosition)
            .ToList();
        Results.Clear();
        Results.AddRange(ordered);
    }

    /// <summary>
    /// Equal times (or points) share a place and the next place is skipped; disqualified and out-of-competition results
    /// get none.
    /// </summary>
    public void RecalculatePositions()
    {
        var position = 0;
        Result? previous = null;
        foreach (var result in Results)
        {
            if (result.Entry.IsDisqualified || result.Entry.OutOfCompetition)
            {
                result.Position = null;
                continue;
            }

            position++;
            var tie = previous != null && (SortType == ResultsSort.Points
                ? previous.Entry.Points == result.Entry.Points
                : previous.Entry.FinalTime == result.Entry.FinalTime);
            result.Position = tie ? previous!.Position : position;
            previous = result;
        }
    }
}

/// <summary>
/// An entry's result within a group.
/// </summary>
public class Result
{
    private readonly DataContext context;

    public Result(EntryBase entry, DataContext context)
    {
        Entry = entry;
        this.context = context;
    }

    public EntryBase Entry { get; }

    /// <summary>
    /// Place in the group; null for disqualified and out-of-competition results.
    /// </summary>
    public int? Position { get; set; }

    public int? JackpotBonus { get; set; }

    /// <summary>
    /// Points for the result's placing from the competition's position points table; null when the result has no placing
    /// or the table has none for it.
    /// </summary>
    public int? PositionPoints => PointsFor(Position);

    /// <summary>
    /// Points for the entry's placing as the club points set it (per category, <see cref="Event.SetPositionsByFinalTime"/>).
    /// </summary>
    public int? EntryPositionPoints => PointsFor(Entry.Position);

    private int? PointsFor(int? position)
    {
        if (position is not > 0 || Entry.IsDisqualified || Entry.OutOfCompetition)
        {
            return null;
        }

        var pair = context.PositionPoints.FirstOrDefault(p => p.Position == position);
        return pair is null ? null : Entry.Event.IsRelay ? pair.RelayPoints : pair.IndividualPoints;
    }

    public string PositionText => Position.HasValue ? $"{Position}." : string.Empty;

    public string MastersPointsText => Entry.MastersPoints > 0 ? Entry.MastersPoints.ToString("0.00") : string.Empty;
}

/// <summary>
/// Points a placing gives to individual and relay entries.
/// </summary>
public class PointsPair
{
    public int Position { get; set; }
    public int IndividualPoints { get; set; }
    public int RelayPoints { get; set; }
}

public class PointsClubSettings
{
    public string Name { get; set; } = string.Empty;
    public bool AllEvents { get; set; } = true;
    public int ClubsLimit { get; set; }
    public int EventCompetitorsLimit { get; set; }
    public Gender Gender { get; set; } = Gender.Mix;
    public PointsType PointsType { get; set; } = PointsType.Fina;
    public bool UseJackpot { get; set; }
    public Category[] Categories { get; set; } = [];
    public List<Event> Events { get; set; } = [];
}

public class PointsIndividualSettings
{
    public string Name { get; set; } = string.Empty;
    public bool AllEvents { get; set; } = true;
    public int CompetitorsLimit { get; set; }
    public int EventsNumber { get; set; }
    public IndividualPoints IndividualPointsType { get; set; }
    public PointsType IndividualScorePoints { get; set; } = PointsType.Fina;
    public Gender Gender { get; set; } = Gender.Mix;
    public Category[] Categories { get; set; } = [];
    public List<Event> Events { get; set; } = [];
}

public class ClubPointsResult
{
    public ClubPointsResult(Club club)
    {
        Club = club;
    }

    public Club Club { get; }
    public List<EntryBase> Entries { get; } = [];
    public int FinaPoints { get; set; }
    public int PositionPoints { get; set; }
    public int Position { get; set; }
}

public class IndividualPointsResult
{
    public IndividualPointsResult(PointsIndividualSettings settings, Competitor competitor, string name)
    {
        Settings = settings;
        Competitor = competitor;
        Name = name;
    }

    public PointsIndividualSettings Settings { get; }
    public Competitor Competitor { get; }
    public string Name { get; }
    public List<EntryIndividual> Entries { get; } = [];
    public int FinaPoints { get; set; }
    public double MastersPoints { get; set; }
    public TimePeriod TimeSummary { get; set; }
    public int Position { get; set; }
}

public class ClubResults
{
    public ClubResults(Club club)
    {
        Club = club;
    }

    public Club Club { get; }
    public List<CompetitorResults> CompetitorResults { get; } = [];
    public List<EntryResult> RelayResults { get; } = [];
}

public class CompetitorResults
{
    public CompetitorResults(Competitor competitor)
    {
        Competitor = competitor;
    }

    public Competitor Competitor { get; }
    public List<EntryResult> Results { get; } = [];
}

public class EntryResult
{
    public EntryResult(EntryBase entry, int position)
    {
        Entry = entry;
        Position = position;
    }

    public EntryBase Entry { get; }
    public int Position { get; }

    public string PositionText => Position > 0 ? $"{Position}." : string.Empty;

    /// <summary>
    /// Seconds the final time is below the entry time (negative when slower); empty without both times.
    /// </summary>
    public string Improvement => Entry.EntryTime.Time > 0 && Entry.FinalTime.Time > 0 && !Entry.IsDisqualified
        ? (Entry.EntryTime.Time - Entry.FinalTime.Time).ToString("+0.00;-0.00;0.00", System.Globalization.CultureInfo.GetCultureInfo("cs-CZ"))
        : string.Empty;
}
