/*
 * Replays what the event screen does on OK for a new event and checks what the saved values lead
 * to: ResultsManager ranks a finished event, ReservesRemover drops entries of a seeded event, and
 * the writer and reader keep every field the tabs set. SaveNewEvent adds the event to the context
 * before it sets the session and the tab values, and it takes the status as its only varying
 * input. AddEntry puts an individual entry for a fixture competitor into the context, optionally
 * in a heat and with a final time.
 */
using DataModel.Serialization.Competition;
using SwimMeetManager.Core;

namespace DataModel.Tests.Editors;

/// <summary>
/// The event screen's OK for a new event (MainViewModel.OpenEvent): the 001 calls it makes, in its order, with the
/// values of its event, limits, print and others tabs.
/// </summary>
public class EventEditorTests
{
    /// <summary>
    /// The status is set last and is the only value that differs between the tests that call this.
    /// </summary>
    private static Event SaveNewEvent(DataContext context, EventStatus status)
    {
        var settings = Repository.Resolve<Settings>();
        var evt = new Event(IdentityGenerator.NextId(), "100 m VZ Mix", 4, [context.Categories.Find(1)!], Seeding.Normal, EventType.Heat,
            null, settings.Distances[0], settings.Strokes[0], Gender.Mix, LimitType.NoLimit, 0);
        context.Events.Add(evt);
        evt.Session = context.Sessions[0];
        evt.FinaHeatsCount = 0;
        evt.FinalBlockHeatsCount = 0;
        evt.ResultsGrouping = ResultsGroup.All;
        // A limit of 8 competitors with OnlyFinalA, 2 reserves and 1 printed reserve; the reload
        // test asserts these exact values.
        evt.EventLimit = new EventLimit(LimitType.CompetitorsLimit, 8, true);
        evt.ReservesLimit = 2;
        evt.ReservesPrintLimit = 1;
        // Only some print flags are set, and the reload test also checks that PrintRecords and
        // PrintHeat stay false.
        evt.PrintSettings = new EventPrintSettings
        {
            PrintSeedingSettings = new EventPrintSeedingSettings { PrintReserves = true, OneColumn = true },
            PrintResultsSettings = new EventPrintResultsSettings { PrintSplits = true, PrintFinaPoints = true }
        };
        // The others tab's values; a jackpot gap of 0.75 checks that a decimal keeps its fraction
        // through the file.
        evt.Duration = 12;
        evt.SplitLength = 25;
        evt.CursortStartPosition = 3;
        evt.JackpotEnabled = true;
        evt.JackpotGap = 0.75m;
        evt.EventStatus = status;
        return evt;
    }

    /// <summary>
    /// Times use TimePeriod.ParseExact's minutes:seconds,hundredths form; finalTime defaults to
    /// 00:00,00 for an entry with no swim.
    /// </summary>
    private static EntryIndividual AddEntry(DataContext context, Event evt, long competitor, string entryTime, Heat? heat = null, string finalTime = "00:00,00")
    {
        var entry = new EntryIndividual(TimePeriod.ParseExact(entryTime), evt, false, context.Competitors.Find(competitor)!)
        {
            Heat = heat, FinalTime = TimePeriod.ParseExact(finalTime)
        };
        context.IndividualEntries.Add(entry);
        return entry;
    }

    [Fact]
    public void A_new_event_marked_finished_gets_its_results_ranked()
    {
        var context = CompetitionFile.Open();
        var evt = SaveNewEvent(context, EventStatus.Finished);
        var heat = new Heat(IdentityGenerator.NextId(), "Rozplavba 1", 1, "1") { Event = evt };
        context.Heats.Add(heat);
        // Competitor 2 swims 01:01,00 against competitor 1's 01:04,00, so competitor 2 ranks first
        // although entered slower.
        AddEntry(context, evt, 1, "01:05,00", heat, "01:04,00");
        AddEntry(context, evt, 2, "01:06,00", heat, "01:01,00");

        // The event's ResultsGrouping is All, so the results come as a single group.
        var group = Assert.Single(new ResultsManager(context).GetResults(evt).Groups);

        Assert.Equal(["Dvořák Petr", "Novák Jan"], group.Results.Select(r => r.Entry.EntryName));
        Assert.Equal([1, 2], group.Results.Select(r => r.Position));
    }

    [Fact]
    public void A_new_event_marked_seeded_loses_its_reserves()
    {
        var context = CompetitionFile.Open();
        var evt = SaveNewEvent(context, EventStatus.Seeded);
        var first = AddEntry(context, evt, 1, "01:05,00");
        AddEntry(context, evt, 2, "01:06,00");

        // One entry is reported removed, and only the first entry is left in the event;
        // removeCompetitors false keeps the competitors themselves.
        Assert.Equal(1, new ReservesRemover(context).Remove(1, removeCompetitors: false, removeEntries: true));

        Assert.Equal([first], context.IndividualEntries.Where(e => e.Event == evt));
    }

    [Fact]
    public void The_tabs_fields_survive_save_and_reopen()
    {
        var context = CompetitionFile.Open();
        // Only the id is kept; after the reload the event is looked up by it, so each value is
        // read from the reloaded object.
        var id = SaveNewEvent(context, EventStatus.Seeded).Id;
        var path = Path.Combine(Directory.CreateTempSubdirectory("datamodel-editors").FullName, "závod.zip");

        new CompetitionFileWriter(context).Save(path);
        new CompetitionFileReader(context, Repository.Resolve<Settings>()).Load(path);

        var evt = context.Events.Find(id)!;
        // LimitValue is decimal, so the limit of 8 reads back as 8m.
        Assert.Equal((LimitType.CompetitorsLimit, 8m, true), (evt.EventLimit.LimitType, evt.EventLimit.LimitValue, evt.EventLimit.OnlyFinalA));
        Assert.Equal((2, 1), (evt.ReservesLimit, evt.ReservesPrintLimit));
        var seeding = evt.PrintSettings.PrintSeedingSettings;
        var results = evt.PrintSettings.PrintResultsSettings;
        Assert.Equal((true, true, false), (seeding.PrintReserves, seeding.OneColumn, seeding.PrintRecords));
        Assert.Equal((true, true, false), (results.PrintSplits, results.PrintFinaPoints, results.PrintHeat));
        Assert.Equal((12, 25, 3, true, 0.75m, EventStatus.Seeded), (evt.Duration, evt.SplitLength, evt.CursortStartPosition, evt.JackpotEnabled, evt.JackpotGap, evt.EventStatus));
    }
}
