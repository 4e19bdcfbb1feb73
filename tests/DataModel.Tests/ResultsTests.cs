/*
 * Checks the order and place numbers that ResultsManager gives event 1 of the test competition:
 * ties, sub-positions, grouping by category and the jackpot bonus. It also checks the positions
 * ClubResultsManager writes onto entries, for the whole event and per category. Each test opens a
 * fresh competition and edits entries or event settings before asking for results.
 */
namespace DataModel.Tests;

public class ResultsTests
{
    [Fact]
    public void Event_results_share_places_on_ties_and_put_disqualified_last()
    {
        var context = CompetitionFile.Open();
        // Entry 102 is withdrawn, and a new entry for competitor 2 takes its place. Its final time
        // equals the winner's, so the tie comes from a newly added entry.
        context.IndividualEntries.Find(102)!.Withdraw();
        context.IndividualEntries.Add(new EntryIndividual(TimePeriod.ParseExact("01:03,00"), context.Events.Find(1)!, false, context.Competitors.Find(2)!)
        {
            FinalTime = TimePeriod.ParseExact("01:02,00"), Heat = context.Heats.Find(11), LineNumber = 5
        });

        // Without a grouping argument, all results of the event fall into one group.
        var group = Assert.Single(new ResultsManager(context).GetResults(context.Events.Find(1)!).Groups);

        Assert.Equal(["Novák Jan", "Dvořák Petr", "Svobodová Eva", "Malý Adam", "Černá Jana"], group.Results.Select(r => r.Entry.EntryName));
        // Equal times share place 1 and the next finisher gets 3. Unplaced swims (out of
        // competition, disqualified) get null and come last.
        Assert.Equal([1, 1, 3, null, null], group.Results.Select(r => r.Position));
    }

    [Fact]
    public void Tied_results_are_ordered_by_their_sub_position()
    {
        var context = CompetitionFile.Open();
        // SubPosition only orders a tie: the lower value comes first, but both keep place 1.
        context.IndividualEntries.Find(101)!.SubPosition = 2;
        context.IndividualEntries.Find(102)!.SubPosition = 1;

        var group = Assert.Single(new ResultsManager(context).GetResults(context.Events.Find(1)!).Groups);

        Assert.Equal(["Dvořák Petr", "Novák Jan"], group.Results.Take(2).Select(r => r.Entry.EntryName));
        Assert.Equal([1, 1], group.Results.Take(2).Select(r => r.Position));
    }

    [Fact]
    public void Results_by_category_and_unfinished_event()
    {
        var context = CompetitionFile.Open();
        var manager = new ResultsManager(context);

        var groups = manager.GetResults(context.Events.Find(1)!, ResultsGroup.ByCategory).Groups;

        Assert.Equal(["Žactvo 2010-11", "Žactvo 2012-13"], groups.Select(g => g.Name));
        // Entries are split by category. Places are counted afresh inside each group, so the
        // 2012-13 group starts at 1.
        Assert.Equal([101L, 102L, 104L], groups[0].Results.Select(r => r.Entry.Id));
        Assert.Equal([103L, 105L], groups[1].Results.Select(r => r.Entry.Id));
        Assert.Equal([1, null], groups[1].Results.Select(r => r.Position));
        // Event 2 is not finished, so asking for its results throws instead of returning empty
        // groups.
        Assert.Throws<InvalidOperationException>(() => manager.GetResults(context.Events.Find(2)!));
    }

    [Fact]
    public void Jackpot_gives_the_heat_winner_the_bonuses_of_those_outside_the_gap()
    {
        var context = CompetitionFile.Open(f =>
        {
            // Events[0] is event 1. The jackpot is switched on for it with a gap of 100.
            f.Events[0].JackpotEnabled = true;
            f.Events[0].JackpotGap = 100;
        });

        var results = new ResultsManager(context).GetResults(context.Events.Find(1)!).Groups.SelectMany(g => g.Results).ToDictionary(r => r.Entry.Id);

        // Heat 1: the winner and a swimmer within one second; heat 2: a lone finisher beside a disqualified and an
        // out-of-competition swim.
        Assert.Equal(9 + 6 + 5 + 4 + 3 + 2 + 1, results[101].JackpotBonus);
        // The expected bonuses, written out as sums, come to 30 for entry 101, 7 for 102 and 37
        // for 103.
        Assert.Equal(7, results[102].JackpotBonus);
        Assert.Equal(9 + 7 + 6 + 5 + 4 + 3 + 2 + 1, results[103].JackpotBonus);
        // Null rather than 0: these two swims take no part in the jackpot.
        Assert.Null(results[104].JackpotBonus);
        Assert.Null(results[105].JackpotBonus);
    }

    [Fact]
    public void Club_results_and_placings()
    {
        var context = CompetitionFile.Open();
        var manager = new ClubResultsManager(context);

        // Total gives every entry its place across the whole event and writes it onto the entry.
        manager.SetPositions(FinalPosition.Total);
        var results = manager.GetResults(context.Clubs.Find(1)!);

        Assert.Equal(["Malý Adam", "Novák Jan", "Svobodová Eva"], results.CompetitorResults.Select(c => c.Competitor.FullName));
        // A stored position of 0 marks an unplaced swim, unlike the null in ResultsManager's
        // result rows.
        Assert.Equal([0, 1, 3], results.CompetitorResults.Select(c => c.Results.Single().Position));
        Assert.Equal(1, results.RelayResults.Single().Position);

        // ByCategory recomputes the positions per category, so entry 103 becomes first in its own
        // category while entry 104 stays at 0.
        manager.SetPositions(FinalPosition.ByCategory);
        Assert.Equal(1, context.IndividualEntries.Find(103)!.Position);
        Assert.Equal(0, context.IndividualEntries.Find(104)!.Position);
    }
}
