/*
 * Checks that ReservesRemover removes reserve entries of a seeded event beyond a given count.
 * Depending on its flags, it also removes competitors left with nothing else to swim, and it
 * leaves an unseeded event alone. Every test opens the test competition with an extra competitor
 * whose only entry is in event 2.
 */
namespace DataModel.Tests;

public class ReservesRemoverTests
{
    /// <summary>
    /// Event 2 seeded with no heats: its entries 201 (01:30), 202 (01:31) and 203 (01:35, Ota, who
    /// swims nothing else) are reserves.
    /// </summary>
    private static DataContext Open(EventStatus status = EventStatus.Seeded) => CompetitionFile.Open(files =>
    {
        // Events[1] is event 2. The caller chooses its status so the same data serves both the
        // seeded and the unseeded case.
        files.Events[1].EventStatus = status;
        files.Competitors.Add(CompetitionFile.Files.Competitor(6, 1, "Ota", "Veselý", Gender.Male, 2011, "600"));
        // Entry 203 of competitor 6 in event 2, with the slowest entry time of the three.
        files.Entries.Add(CompetitionFile.Files.Entry(203, 6, 2, 0, 0, "01:35,00", "00:00,00"));
    });

    [Fact]
    public void Reserves_beyond_the_limit_and_their_only_competitors_are_removed()
    {
        var context = Open();

        // With a limit of 1, only the fastest reserve 201 is kept; 202 and 203 go. The returned 2
        // matches those two removed entries, and competitor 6, left with nothing, is removed too.
        Assert.Equal(2, new ReservesRemover(context).Remove(1, removeCompetitors: true, removeEntries: true));

        Assert.Equal([201L], context.IndividualEntries.Where(e => e.Event.EventNumber == 2).Select(e => e.Id));
        Assert.DoesNotContain(context.Competitors, c => c.LastName == "Veselý");
        // Petr keeps his swim in event 1 and so stays.
        Assert.Contains(context.Competitors, c => c.LastName == "Dvořák");
        Assert.Equal(5, context.IndividualEntries.Count(e => e.Event.EventNumber == 1));
    }

    [Fact]
    public void Competitors_alone_take_only_their_own_entries_and_unseeded_events_keep_all()
    {
        var context = Open();
        // With removeEntries false, only the competitor whose sole entry is a reserve goes, and
        // entry 203 goes with them. Entry 202 stays because its competitor also swims event 1.
        Assert.Equal(1, new ReservesRemover(context).Remove(1, removeCompetitors: true, removeEntries: false));
        Assert.Equal([201L, 202L], context.IndividualEntries.Where(e => e.Event.EventNumber == 2).Select(e => e.Id).Order());

        context = Open(EventStatus.Created);
        // Event 2 left as Created: even a limit of 0 removes nothing.
        Assert.Equal(0, new ReservesRemover(context).Remove(0, removeCompetitors: true, removeEntries: true));
        Assert.Equal(3, context.IndividualEntries.Count(e => e.Event.EventNumber == 2));
    }
}
