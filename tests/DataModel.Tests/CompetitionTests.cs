/*
 * Opens the shared test competition and checks what loading puts into the DataContext: counts,
 * entry names, times, splits and the links between entries, heats and categories. A malformed time
 * in the file must make loading throw. TimePeriod's parsing and formatting are checked on their
 * own. The last test checks category eligibility by birth year, region and age, for individual and
 * relay entries.
 */
using DataModel.Extensions;

namespace DataModel.Tests;

public class CompetitionTests
{
    [Fact]
    public void Open_file_fills_the_context_with_linked_objects()
    {
        // Adds entry 199 for event 99, which the file does not define.
        var context = CompetitionFile.Open(f => f.Entries.Add(CompetitionFile.Files.Entry(199, 1, 99, 0, 0, "01:00,00", "00:00,00")));

        Assert.Equal("Velká cena", context.Competition.Title);
        // The file's Lanes value is exposed as Lines.
        Assert.Equal(6, context.Competition.Lines);
        Assert.Single(context.Sessions);
        Assert.Equal([1L, 2L, 3L], context.Events.GetEventsSorted().Select(e => e.Id));
        Assert.Equal(3, context.Heats.Count);
        Assert.Equal(2, context.Clubs.Count);
        Assert.Equal(5, context.Competitors.Count);
        // The entry of an unknown event is left out.
        Assert.Equal(7, context.IndividualEntries.Count);
        Assert.Equal(2, context.RelayEntries.Count);

        var entry = context.IndividualEntries.Find(101)!;
        Assert.Equal("Novák Jan", entry.EntryName);
        Assert.Equal(11, entry.Heat!.Id);
        // 01:02,00 is read as 62 seconds.
        Assert.Equal(62m, entry.FinalTime.Time);
        Assert.Equal(30m, entry.SplitTimes[50]!.Time.Time);
        Assert.Equal(["Ž10", "Ž12"], context.Events.Find(1)!.Categories.Select(c => c.ShortName));
        Assert.Equal(2, context.RelayEntries.Find(301)!.Competitors.Length);
        Assert.True(context.Events.Find(3)!.IsRelay);
    }

    [Fact]
    public void Open_file_with_a_malformed_time_fails()
    {
        // "1:02" has neither two-digit minutes nor hundredths, so loading throws instead of
        // skipping the entry.
        Assert.Throws<FormatException>(() => CompetitionFile.Open(f => f.Entries[0].FinalTime = "1:02"));
    }

    [Fact]
    public void Time_period_parses_and_formats()
    {
        Assert.Equal(62.5m, TimePeriod.ParseExact("01:02,50").Time);
        // A dot is accepted as the decimal separator as well as a comma.
        Assert.Equal(62.5m, TimePeriod.ParseExact("01:02.50").Time);
        Assert.Equal("01:02,50", new TimePeriod(62.5m).ToString());
        // One decimal gives ,5 from 62.57, so digits are cut off, not rounded.
        Assert.Equal("01:02,5", new TimePeriod(62.57m).ToString(1));
        Assert.Equal("01:02.57", new TimePeriod(62.57m).ToString('.'));
        // The string constructor turns an empty string into zero, while ParseExact rejects null.
        Assert.Equal(0m, new TimePeriod("").Time);
        Assert.Throws<FormatException>(() => TimePeriod.ParseExact("1:2,5x"));
        Assert.Throws<FormatException>(() => TimePeriod.ParseExact(null));
    }

    [Fact]
    public void Category_and_year_matching()
    {
        var context = CompetitionFile.Open();
        var younger = context.Categories.Find(2)!;
        var jan = context.Competitors.Find(1)!;
        var eva = context.Competitors.Find(3)!;

        // Jan's birth year lies outside the younger category's 2012-13 range.
        Assert.False(younger.CanEntry(jan));
        Assert.True(younger.CanEntry(eva));
        // Eva's club has region P, so restricting the category to region B excludes her.
        younger.Region = "B";
        Assert.False(younger.CanEntry(eva));
        // By age when an upper age is set: 2024 - 2010 = 14.
        var byAge = new Category("14", "14 let", Gender.Male, 0, 0, false, RelayCategoryType.Default) { TotalAgeFrom = 14, TotalAgeTo = 14 };
        Assert.True(byAge.CanEntry(jan));
        Assert.False(byAge.CanEntry(eva));

        var entry = context.IndividualEntries.Find(101)!;
        Assert.True(entry.MatchYear("", [2010]));
        // Jan's club has region P, so asking for region B fails even with the right year.
        Assert.False(entry.MatchYear("B", [2010]));
        // A relay by age takes the sum of its swimmers' ages (14 + 11).
        var relay = context.RelayEntries.Find(301)!;
        Assert.True(relay.MatchCategory([new Category("25", "do 25", Gender.Mix, 0, 0, false, RelayCategoryType.Default) { TotalAgeFrom = 20, TotalAgeTo = 25 }]));
        // Jan in the relay was born outside the younger category's range.
        Assert.False(relay.MatchCategory([younger]));
    }
}
