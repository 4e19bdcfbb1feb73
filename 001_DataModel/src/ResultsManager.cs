/*
 * Builds ranked result lists for a finished event: it gathers the accepted, finished entries once,
 * then splits them into groups for the whole event, per category, per heat or per birth year. Each
 * group gets its own new Result objects, is sorted, and then has positions recalculated. When the
 * event has jackpot enabled, bonuses are added afterwards to the Result objects already placed in
 * the groups. The data context is only read here.
 */
using DataModel.Extensions;

namespace DataModel;

/// <summary>
/// Provide services for processing results.
/// </summary>
public class ResultsManager
{
    private readonly DataContext context;

    public ResultsManager(DataContext context) => this.context = context;


    /// <summary>
    /// Uses the grouping stored on the event itself.
    /// </summary>
    public Results GetResults(Event evt) => GetResults(evt, evt.ResultsGrouping);

    public Results GetResults(Event evt, ResultsGroup grouping)
    {
        if (evt == null)
        {
            throw new ArgumentNullException(nameof(evt));
        }
        // Results exist only for events whose status is Finished; any other status throws.
        if (evt.EventStatus != EventStatus.Finished)
        {
            throw new InvalidOperationException($"Event status must be {nameof(EventStatus.Finished)}.");
        }

        // ToList loads every relay or individual entry into memory first, so the Where filter on
        // event id, acceptance and finish runs over objects, not in the database query.
        var resultsList = evt.IsRelay
            ? context.RelayEntries
                .Select<EntryRelay, EntryBase>(e => e)
                .ToList()
                .Where(e => e.Event.Id == evt.Id && e.IsAccepted && e.HasFinished)
                .Select(e => new Result(e, context))
                .ToList()
            : context.IndividualEntries
                .Select<EntryIndividual, EntryBase>(e => e)
                .ToList()
                .Where(e => e.Event.Id == evt.Id && e.IsAccepted && e.HasFinished)
                .Select(e => new Result(e, context))
                .ToList();

        var evtResults = new Results(evt);
        // There is no default branch, so a grouping value not listed here returns a Results with
        // no groups.
        switch (grouping)
        {
            case ResultsGroup.All:
                evtResults.Groups.Add(GetResults(resultsList, evt));
                break;
            case ResultsGroup.ByCategory:
                evtResults.Groups.AddRange(GetCategoriesResults(resultsList, evt));
                break;
            case ResultsGroup.ByHeat:
                evtResults.Groups.AddRange(GetResultsByHeats(resultsList, evt));
                break;
            case ResultsGroup.ByYear:
                evtResults.Groups.AddRange(GetResultsByYears(resultsList, evt));
                break;
        }

        // Bonuses run after grouping because they are written onto the Result objects held inside
        // the groups.
        if (evt.JackpotEnabled)
        {
            ApplyJackpotBonuses(evt, evtResults);
        }

        return evtResults;
    }

    private List<ResultGroup> GetCategoriesResults(List<Result> results, Event evt)
    {
        var evtResults = new List<ResultGroup>();
        // An event without categories gets one fallback category using the event's gender, order 0
        // and years 0 to the current year.
        var categories = evt.Categories == null || evt.Categories.Length == 0
            ? new Category[1] { new Category(string.Empty, string.Empty, evt.Gender, 0, DateTime.Today.Year, false, RelayCategoryType.Default) }
            : evt.Categories;
        foreach (var category in categories.OrderBy(c => c.Order))
        {
            // Categories printed by years must go through this branch, because GetCategoryResults
            // throws for them.
            if (category.PrintByYears)
            {
                var entries = evt.GetEntries().Where(e => e.MatchCategory([category]));
                var birthYears = evt.GetCompetitorYears(entries);
                evtResults.AddRange(GetResultsByYears(results, evt, category, birthYears));
            }
            else
            {
                var categoryResults = GetCategoryResults(results, evt, category);
                // Empty category groups are dropped, while the by-year groups added above are kept
                // even when empty.
                if (categoryResults.Results.Count > 0)
                {
                    evtResults.Add(categoryResults);
                }
            }
        }
        return evtResults;
    }

    private List<ResultGroup> GetResultsByYears(List<Result> results, Event evt)
    {
        var evtResults = new List<ResultGroup>();
        var entries = evt.GetEntries();
        var birthYears = evt.GetCompetitorYears(entries);
        foreach (var year in birthYears)
        {
            // Each birth year becomes a category of mixed gender covering just that year.
            var category = new Category($"Ročník {year}", year.ToString(), Gender.Mix, year, year, false, RelayCategoryType.Default);
            evtResults.Add(GetCategoryResults(results, evt, category));
        }
        return evtResults;
    }

    private List<ResultGroup> GetResultsByYears(List<Result> results, Event evt, Category category, IEnumerable<int> birthYears)
    {
        var evtResults = new List<ResultGroup>();
        foreach (var year in birthYears)
        {
            evtResults.Add(GetBirthYearResults(results, evt, category, year));
        }
        return evtResults;
    }

    private List<ResultGroup> GetResultsByHeats(List<Result> results, Event evt)
    {
        var evtResults = new List<ResultGroup>();
        foreach (var heat in evt.GetHeats())
        {
            evtResults.Add(GetHeatResults(results, evt, heat));
        }
        return evtResults;
    }

    private ResultGroup GetResults(List<Result> results, Event evt)
    {
        var group = new ResultGroup(evt, null, string.Empty, ResultsSort.Time, this.context);
        foreach (var result in results)
        {
            group.Results.Add(new Result(result.Entry, this.context));
        }

        // Sort must run before RecalculatePositions, since positions follow the list order.
        group.Sort();
        group.RecalculatePositions();
        return group;
    }

    private ResultGroup GetCategoryResults(List<Result> results, Event evt, Category category)
    {
        if (category.PrintByYears)
        {
            throw new InvalidOperationException("Category that is printed by years is not supported.");
        }

        var group = new ResultGroup(evt, category, category.Name, category.ResultsSortType, this.context);
        foreach (var result in results.Where(r => r.Entry.MatchCategory([category])))
        {
            group.Results.Add(new Result(result.Entry, this.context));
        }

        group.Sort();
        group.RecalculatePositions();
        return group;
    }

    private ResultGroup GetBirthYearResults(List<Result> results, Event evt, Category category, int year)
    {
        // The group has no category; the year is passed to the group, and entries are matched by
        // year within the category's region.
        var group = new ResultGroup(evt, null, $"Ročník {year}", category.ResultsSortType, this.context, year);
        foreach (var result in results.Where(r => r.Entry.MatchYear(category.Region, [year])))
        {
            group.Results.Add(new Result(result.Entry, this.context));
        }

        group.Sort();
        group.RecalculatePositions();
        return group;
    }

    private ResultGroup GetHeatResults(List<Result> results, Event evt, Heat heat)
    {
        var group = new ResultGroup(evt, null, heat.Name, ResultsSort.Time, this.context, heat.HeatNumber);
        // Entries with no heat never match a heat group.
        foreach (var result in results.Where(r => r.Entry.Heat?.Id == heat.Id))
        {
            group.Results.Add(new Result(result.Entry, this.context));
        }

        group.Sort();
        group.RecalculatePositions();
        return group;
    }

    private void ApplyJackpotBonuses(Event evt, Results results)
    {
        // The eight bonus values add up to 37; relays get each value doubled, so 74.
        var bonusPoints = new[] { 9, 7, 6, 5, 4, 3, 2, 1 };
        var resultsList = results.Groups.SelectMany(g => g.Results).ToList();

        // Only the heat ids of accepted, in-competition entries are used here to pick which heats
        // get a jackpot.
        foreach (var heatGroup in evt.GetEntries().Where(e => e.IsAccepted && !e.OutOfCompetition && e.Heat is not null).GroupBy(e => e.Heat.Id))
        {
            // Only finishers with a positive final time that are neither disqualified nor out of
            // competition count, fastest first.
            var sortedSwimmers = resultsList.Where(r => r.Entry.Heat?.Id == heatGroup.Key && r.Entry.FinalTime.Time > 0 && !r.Entry.IsDisqualified && !r.Entry.OutOfCompetition).OrderBy(r => r.Entry.FinalTime.Time).ToList();

            if (sortedSwimmers.Count == 0)
            {
                continue;
            }

            var winner = sortedSwimmers[0];
            // Anyone within JackpotGap of the winner keeps their own points; ties with the winner
            // count as within the gap.
            var winningTime = winner.Entry.FinalTime.Time + evt.JackpotGap;
            var winnerBonus = 0;

            // Example with gap 100 and times 6000, 6050, 6200: the winner gets 9, the second
            // swimmer is within 6100 and gets 7, the third misses it so 6 goes to the winner, and
            // the unused 5+4+3+2+1 go to the winner too, for 30 in all.
            for (var i = 0; i < bonusPoints.Length; i++)
            {
                var points = evt.IsRelay ? bonusPoints[i] * 2 : bonusPoints[i];
                if (i >= sortedSwimmers.Count)
                {
                    winnerBonus += points;
                    continue;
                }

                var currentSwimmer = sortedSwimmers[i];
                if (i == 0)
                {
                    winnerBonus += points;
                }
                else if (currentSwimmer.Entry.FinalTime.Time <= winningTime)
                {
                    // Adds to any earlier bonus, treating null as zero.
                    currentSwimmer.JackpotBonus = (currentSwimmer.JackpotBonus ?? 0) + points;
                }
                else
                {
                    winnerBonus += points;
                }
            }

            winner.JackpotBonus = (winner.JackpotBonus ?? 0) + winnerBonus;
        }
    }
}
