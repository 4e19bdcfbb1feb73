using DataModel.Extensions;

namespace DataModel;

/// <summary>
/// An entry of a competitor or a relay team into an event, with its result.
/// </summary>
public abstract class EntryBase : IIdentity
{
    protected EntryBase(long id, TimePeriod entryTime, Event evt, bool outOfCompetition)
    {
        Id = id;
        EntryTime = entryTime;
        Event = evt;
        OutOfCompetition = outOfCompetition;
    }

    public long Id { get; }
    public TimePeriod EntryTime { get; set; }
    public TimePeriod FinalTime { get; set; }
    public Event Event { get; set; }
    public abstract Club Club { get; }
    public abstract Gender Gender { get; }
    public Heat? Heat { get; set; }
    public int LineNumber { get; set; }
    public SplitCollection SplitTimes { get; } = new();
    public string ReactionTime { get; set; } = string.Empty;
    public string DisqualificationRule { get; set; } = string.Empty;
    public string DisqualificationReason { get; set; } = string.Empty;
    public bool OutOfCompetition { get; set; }
    public bool Qualified { get; set; }
    public bool GoToNexRound { get; set; }
    public bool Deregistrated { get; set; }
    public bool Withdrawn { get; set; }
    public bool LateEntry { get; set; }
    public long ParentEntryId { get; set; }
    public int SubPosition { get; set; }
    public string Note { get; set; } = string.Empty;

    /// <summary>
    /// Placing set by <see cref="DataModel.Event.SetPositionsByFinalTime"/>; zero when the entry has none.
    /// </summary>
    public int Position { get; set; }

    public bool IsDisqualified => !string.IsNullOrEmpty(DisqualificationRule) || !string.IsNullOrEmpty(DisqualificationReason);

    /// <summary>
    /// The entry has a result: a final time or a disqualification.
    /// </summary>
    public bool HasFinished => FinalTime.Time > 0 || IsDisqualified;

    /// <summary>
    /// An entry placed into a heat that was neither withdrawn nor deregistrated; the others do not start.
    /// </summary>
    public bool IsAccepted => Heat != null && !Withdrawn && !Deregistrated;

    /// <summary>
    /// Points of the final time after the base times of the settings (1000 for the base time).
    /// </summary>
    public int Points
    {
        get
        {
            if (!HasFinished || IsDisqualified || FinalTime.Time <= 0)
            {
                return 0;
            }

            var settings = SwimMeetManager.Core.Repository.Resolve<Settings>();
            var poolLength = new DataContext().Competition.PoolLength;
            var basePoints = settings.FinaPoints.FirstOrDefault(p => p.Distance.Length == Event.Distance.Length
                && p.Distance.SectionCount == Event.Distance.SectionCount
                && string.Equals(p.Stroke.ShortName, Event.Stroke.ShortName, StringComparison.Ordinal)
                && p.Gender == Gender
                && p.PoolLength == poolLength);
            if (basePoints is null)
            {
                return 0;
            }

            return (int)(1000 * Math.Pow((double)(basePoints.BaseTime.Time / FinalTime.Time), basePoints.Exponent));
        }
    }

    /// <summary>
    /// Masters points of the final time (see <see cref="MastersPointsCalculator"/>).
    /// </summary>
    public abstract double MastersPoints { get; }

    /// <summary>
    /// Birth years of the swimmers of the entry.
    /// </summary>
    public abstract IEnumerable<int> BirthYears { get; }

    /// <summary>
    /// True when the entry may compete in one of the categories; an empty list matches everything.
    /// </summary>
    public abstract bool MatchCategory(Category[]? categories);

    /// <summary>
    /// True when every swimmer is born in one of the years and the club is of the region (an empty region matches every club).
    /// </summary>
    public bool MatchYear(string? region, int[] years)
    {
        var regionMatch = string.IsNullOrEmpty(region) || string.IsNullOrEmpty(Club?.Region)
            || region.Equals(Club.Region, StringComparison.OrdinalIgnoreCase);
        var birthYears = BirthYears.ToList();
        return regionMatch && birthYears.Count > 0 && birthYears.All(years.Contains);
    }

    public void Withdraw()
    {
        Withdrawn = true;
    }

    /// <summary>
    /// Name shown for the entry: the competitor's name, or the club and the team's name.
    /// </summary>
    public abstract string EntryName { get; }

    public string MastersPointsValue => MastersPoints > 0 ? MastersPoints.ToString("0.00") : string.Empty;

    /// <summary>
    /// Short names of the event's categories the entry fits.
    /// </summary>
    public string GetCategoriesShortText() => string.Join(", ", Event.Categories.Where(c => MatchCategory([c])).Select(c => c.ShortName));
}

public class EntryIndividual : EntryBase
{
    public EntryIndividual(long id, TimePeriod entryTime, Event evt, bool outOfCompetition, Competitor competitor)
        : base(id, entryTime, evt, outOfCompetition)
    {
        Competitor = competitor;
    }

    public EntryIndividual(TimePeriod entryTime, Event evt, bool outOfCompetition, Competitor competitor)
        : this(IdentityGenerator.NextId(), entryTime, evt, outOfCompetition, competitor)
    {
    }

    public Competitor Competitor { get; set; }

    public override Club Club => Competitor.Club;

    public override Gender Gender => Competitor.Gender;

    public override IEnumerable<int> BirthYears => [Competitor.BirthYear];

    public override double MastersPoints
    {
        get
        {
            var context = new DataContext();
            var settings = SwimMeetManager.Core.Repository.Resolve<Settings>();
            return new MastersPointsCalculator(Event, Competitor, FinalTime, settings.App.MastersPoints, context.Competition.PoolLength).Points;
        }
    }

    public override bool MatchCategory(Category[]? categories) => Competitor.CanEntry(categories!);

    public override string EntryName => Competitor.FullName;

    public override string ToString() => Competitor.FullName;
}

public class EntryRelay : EntryBase
{
    public EntryRelay(long id, TimePeriod entryTime, Event evt, bool outOfCompetition, string name, Club club, Competitor[] competitors)
        : base(id, entryTime, evt, outOfCompetition)
    {
        Name = name;
        RelayClub = club;
        Competitors = competitors;
    }

    public EntryRelay(TimePeriod entryTime, Event evt, bool outOfCompetition, string name, Club club, Competitor[] competitors)
        : this(IdentityGenerator.NextId(), entryTime, evt, outOfCompetition, name, club, competitors)
    {
    }

    public string Name { get; set; }

    private Club RelayClub { get; set; }

    public override Club Club => RelayClub;

    public Competitor[] Competitors { get; set; }

    public override Gender Gender => Event.Gender;

    public override IEnumerable<int> BirthYears => Competitors.Select(c => c.BirthYear);

    /// <summary>
    /// Relays have no masters points here: <see cref="MastersPointsCalculator"/> gives none to distances of more sections.
    /// </summary>
    public override double MastersPoints => 0;

    /// <summary>
    /// A category by age takes the sum of the swimmers' ages; one by birth years takes every swimmer's year. A team
    /// without named swimmers fits by gender and region.
    /// </summary>
    public override bool MatchCategory(Category[]? categories)
    {
        if (categories == null || categories.Length == 0)
        {
            return true;
        }

        return categories.Any(category =>
            (category.Gender == Gender.Mix || category.Gender == Gender)
            && (string.IsNullOrEmpty(category.Region) || string.IsNullOrEmpty(Club.Region) || category.Region.Equals(Club.Region, StringComparison.OrdinalIgnoreCase))
            && (Competitors.Length == 0
                || (category.UseAgeLimit()
                    ? Competitors.Sum(c => c.Age) is var age && age >= category.TotalAgeFrom && age <= category.TotalAgeTo
                    : Competitors.All(c => c.BirthYear >= category.BornSince && c.BirthYear <= category.BornTo))));
    }

    public override string EntryName => $"{Club.ShortName} {Name}".Trim();

    public override string ToString() => EntryName;
}
