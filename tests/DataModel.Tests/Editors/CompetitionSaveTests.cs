/*
 * Round-trips a competition through CompetitionFileWriter and CompetitionFileReader and checks
 * that a load or save that fails changes neither the open context nor the file on disk. Each test
 * edits the context from CompetitionFile.Open, writes a zip into a fresh temp folder and loads it
 * back into that same context, so the counts asserted are the fixture's plus these edits. The
 * first test saves, reloads and saves again, then compares the two zips entry by entry: equal text
 * shows the reader rebuilt every object the writer stores. Backups get explicit timestamps, and
 * retention, listing and due checks are traced against those times.
 */
using System.IO.Compression;
using DataModel.Serialization.Competition;
using DataModel.Tests.Pdf;
using SwimMeetManager.Core;

namespace DataModel.Tests.Editors;

public class CompetitionSaveTests
{
    /// <summary>
    /// Each call makes a new, uniquely named folder under the system temp path, so two calls never
    /// share a folder even when the file names are equal; nothing here deletes the folders.
    /// </summary>
    private static string TempFolder() => Directory.CreateTempSubdirectory("datamodel-editors").FullName;

    [Fact]
    public void Save_then_reopen_gives_the_same_competition()
    {
        // The same context is written and then loaded into, so the reader fills the given context
        // in place and the asserts read the reloaded state from it.
        var context = CompetitionFile.Open();
        var settings = Repository.Resolve<Settings>();
        // What the editors change, and the values the mapper turns on the way in.
        var evt = context.Events.Find(2)!;
        // A heats limit of 2 for category 1, with OnlyFinalA and HeatLast both true; each of the
        // five values is asserted after the reload.
        evt.EventLimits.Add(new CategoryLimit(context.Categories.Find(1)!, new EventLimit(LimitType.HeatsLimit, 2, true)) { HeatLast = true });
        evt.JackpotGap = 0.5m;
        // Only event 2 gets a print limit; event 1 is asserted at -1 after the reload, so an unset
        // value must not pick up event 2's.
        evt.ReservesPrintLimit = 3;
        context.Categories.Find(2)!.RelayCategory = RelayCategoryType.Junior;
        context.IndividualEntries.Find(104)!.Note = "pozdě";
        // The editors' points definitions, the referees and a page layout with its logo image.
        context.ClubPointsSettings.Add(new PointsClubSettings { Name = "Oddíly", Gender = Gender.Male, ClubsLimit = 2, PointsType = PointsType.Position,
            UseJackpot = true, Categories = [context.Categories.Find(1)!], Events = [context.Events.Find(1)!, context.Events.Find(3)!] });
        // Unlike the club definition, this sets AllEvents false with an event count of 2 and
        // exactly one event, and all of these are asserted back.
        context.IndividualPointsSettings.Add(new PointsIndividualSettings { Name = "Jednotlivci", AllEvents = false, EventsNumber = 2,
            IndividualScorePoints = PointsType.Masters, Events = [context.Events.Find(1)!] });
        // The explicit Id of 7 is asserted after the reload, so the file must keep the id and not
        // assign a new one.
        context.Referees.Add(new Referee("Karel Sudí", "KPS", "Vrchní rozhodčí", "I") { Id = 7 });
        // The layout carries one logo image whose content is compared at the end with the reloaded
        // page's image.
        var layout = PdfHost.Layout();
        context.PageSettings.Add(layout);
        // Same file name, separate folders: the second save cannot overwrite the first, and the
        // two archives can be opened side by side.
        var path1 = Path.Combine(TempFolder(), "závod.zip");
        var path2 = Path.Combine(TempFolder(), "závod.zip");

        // Save, load, save: if the reader dropped or altered any stored field, the second archive
        // would differ from the first.
        new CompetitionFileWriter(context).Save(path1);
        new CompetitionFileReader(context, settings).Load(path1);
        new CompetitionFileWriter(context).Save(path2);

        // Reopened, the file gives the same objects: saved again they write the same documents.
        using (var first = ZipFile.OpenRead(path1))
        using (var second = ZipFile.OpenRead(path2))
        {
            // Names and order of the entries must match before contents are compared, so an entry
            // written by only one save fails here.
            Assert.Equal(first.Entries.Select(e => e.FullName), second.Entries.Select(e => e.FullName));
            foreach (var entry in first.Entries)
            {
                // Read decodes each entry as text, which is enough to show both saves wrote the
                // same documents.
                Assert.Equal(Read(entry), Read(second.GetEntry(entry.FullName)!));
            }
        }

        // 9 entries (individual plus relay), 5 competitors and 3 heats; a load that appended to
        // the existing collections rather than replacing them would fail this count.
        Assert.Equal((9, 5, 3), (context.IndividualEntries.Count + context.RelayEntries.Count, context.Competitors.Count, context.Heats.Count));
        var reopened = context.Events.Find(2)!;
        // Assert.Single also proves the limit added above was not duplicated by the reload.
        var limit = Assert.Single(reopened.EventLimits);
        Assert.Equal((1L, LimitType.HeatsLimit, 2m, true, true), (limit.Category.Id, limit.EventLimit.LimitType, limit.EventLimit.LimitValue, limit.EventLimit.OnlyFinalA, limit.HeatLast));
        Assert.Equal((0.5m, 3, -1), (reopened.JackpotGap, reopened.ReservesPrintLimit, context.Events.Find(1)!.ReservesPrintLimit));
        Assert.Equal(RelayCategoryType.Junior, context.Categories.Find(2)!.RelayCategory);
        var entry101 = context.IndividualEntries.Find(101)!;
        // Entry 101 keeps heat 11, a final time of 62 s and a 30 s split stored under the 50 m key
        // of SplitTimes.
        Assert.Equal((11L, 62m, 30m), (entry101.Heat!.Id, entry101.FinalTime.Time, entry101.SplitTimes[50]!.Time.Time));
        // Entry 201 had no heat, and null must stay null through the file.
        Assert.Null(context.IndividualEntries.Find(201)!.Heat);
        // The note set above and the disqualification rule already on entry 104 both come back.
        Assert.Equal(("pozdě", "SW 5.1"), (context.IndividualEntries.Find(104)!.Note, context.IndividualEntries.Find(104)!.DisqualificationRule));
        // Members come back as 1 then 5; Relay_swimmers_keep_their_order saves them reversed to
        // tell kept order from sorted order.
        Assert.Equal([1L, 5L], context.RelayEntries.Find(301)!.Competitors.Select(c => c.Id));
        // Compared through ToString, so the warm-up end must read back as the same hours and
        // minutes.
        Assert.Equal("08:50", context.Sessions[0].WarmUpEnd.ToString());
        var clubPoints = Assert.Single(context.ClubPointsSettings);
        Assert.Equal(("Oddíly", Gender.Male, 2, PointsType.Position, true), (clubPoints.Name, clubPoints.Gender, clubPoints.ClubsLimit, clubPoints.PointsType, clubPoints.UseJackpot));
        Assert.Equal([1L], clubPoints.Categories.Select(c => c.Id));
        Assert.Equal([1L, 3L], clubPoints.Events.Select(e => e.Id));
        var individualPoints = Assert.Single(context.IndividualPointsSettings);
        Assert.Equal(("Jednotlivci", false, 2, PointsType.Masters, 1L), (individualPoints.Name, individualPoints.AllEvents, individualPoints.EventsNumber,
            individualPoints.IndividualScorePoints, Assert.Single(individualPoints.Events).Id));
        var referee = Assert.Single(context.Referees);
        Assert.Equal((7L, "Karel Sudí", "KPS", "Vrchní rozhodčí", "I"), (referee.Id, referee.Name, referee.Club, referee.Function, referee.Qualification));
        var page = Assert.Single(context.PageSettings);
        Assert.Equal(("Test", 40d, 30d, "Velká cena Plzně", "Strana {0}"), (page.Name, page.LogoHeight, page.FootHeight, Assert.Single(page.LogoTexts).Text, Assert.Single(page.FootTexts).Text));
        // The image is compared with the layout object added before the first save, not with a
        // copy read from a file.
        Assert.Equal(layout.LogoImages[0].Image, Assert.Single(page.LogoImages).Image);
    }

    [Fact]
    public void A_file_that_fails_to_load_leaves_the_open_competition_as_it_was()
    {
        var context = CompetitionFile.Open();
        var settings = Repository.Resolve<Settings>();
        // A file whose event names a session it does not hold.
        var evt = context.Events.Find(2)!;
        var session = evt.Session;
        // Session 99 is not in context.Sessions, so the file written next names a session it does
        // not contain.
        evt.Session = new Session(99, 2, "2. část", new DateTime(2024, 5, 5), new Time(), new Time(), new Time(), "");
        var damaged = Path.Combine(TempFolder(), "závod.zip");
        new CompetitionFileWriter(context).Save(damaged);
        // The session is put back before loading: only the file is damaged, and the in-memory
        // context stays valid.
        evt.Session = session;
        // The title is captured so the failed load can be shown to have left the competition
        // object untouched.
        var title = context.Competition.Title;

        // Any exception type is accepted; the test only needs the load to fail.
        Assert.ThrowsAny<Exception>(() => new CompetitionFileReader(context, settings).Load(damaged));

        Assert.Equal(title, context.Competition.Title);
        // The fixture's counts of sessions, events, heats, clubs, competitors, individual and
        // relay entries; a load that cleared or partly filled any collection before failing would
        // break one of them.
        Assert.Equal((1, 3, 3, 2, 5, 7, 2), (context.Sessions.Count, context.Events.Count, context.Heats.Count, context.Clubs.Count,
            context.Competitors.Count, context.IndividualEntries.Count, context.RelayEntries.Count));
        // Assert.Same demands the very same event instance, so a load that swapped in new objects
        // before failing is caught.
        Assert.Same(evt, context.Events.Find(2));
    }

    [Fact]
    public void A_save_that_fails_leaves_the_old_file()
    {
        var context = CompetitionFile.Open();
        var settings = Repository.Resolve<Settings>();
        var path = Path.Combine(TempFolder(), "závod.zip");
        // A good file is written first so that the failing save below has an old file to keep.
        new CompetitionFileWriter(context).Save(path);
        // An event without a session cannot be written.
        context.Events.Add(new Event(4, "50 m VZ", 4, [], Seeding.Normal, EventType.QualifyIndividual, null,
            settings.Distances[0], settings.Strokes[0], Gender.Male, LimitType.NoLimit, 0));

        // The event added above has no session, and the writer throws on it.
        Assert.ThrowsAny<Exception>(() => new CompetitionFileWriter(context).Save(path));

        // Loading the kept file also drops the unsaved event 4, leaving the fixture's 3 events.
        new CompetitionFileReader(context, settings).Load(path);
        Assert.Equal(3, context.Events.Count);
        // Exactly one file remains in the folder, so the failed save left no second or temporary
        // file beside it.
        Assert.Equal(["závod.zip"], Directory.GetFiles(Path.GetDirectoryName(path)!).Select(Path.GetFileName));
    }

    [Fact]
    public void Relay_swimmers_keep_their_order()
    {
        var context = CompetitionFile.Open();
        var relay = context.RelayEntries.Find(301)!;
        // Reversed from the fixture's order 1, 5, so a reader that sorted by id would fail the
        // check.
        relay.Competitors = [context.Competitors.Find(5)!, context.Competitors.Find(1)!];
        var path = Path.Combine(TempFolder(), "závod.zip");

        new CompetitionFileWriter(context).Save(path);
        new CompetitionFileReader(context, Repository.Resolve<Settings>()).Load(path);

        Assert.Equal([5L, 1L], context.RelayEntries.Find(301)!.Competitors.Select(c => c.Id));
    }

    [Fact]
    public void Backups_keep_the_configured_count_and_restore_the_saved_state()
    {
        var context = CompetitionFile.Open();
        var settings = Repository.Resolve<Settings>();
        // At most two backups per competition, and one is due 10 minutes after the last; IsDue
        // below shows the interval is in minutes.
        settings.App.BackupCount = 2;
        settings.App.BackupInterval = 10;
        var folder = TempFolder();
        var competitionPath = Path.Combine(folder, "závod.zip");
        // Backups go to a subfolder of the temp folder, apart from the competition file.
        var backups = new CompetitionBackups(context, settings, Path.Combine(folder, "Zálohy"));
        var start = new DateTime(2024, 5, 4, 9, 0, 0);

        // Backup returns the path it wrote; GetBackups later reports the time passed here as
        // Created, not the clock's.
        var first = backups.Backup(competitionPath, start);
        // The title differs between backups, so Restore can be checked to bring back one
        // particular state.
        context.Competition.Title = "Druhá";
        var second = backups.Backup(competitionPath, start.AddMinutes(10));
        // Another competition's backup is not counted and stays.
        var other = backups.Backup(Path.Combine(folder, "jiný.zip"), start);
        context.Competition.Title = "Třetí";
        // This is the third backup of the competition with a count of 2, so the oldest, first, is
        // deleted.
        var third = backups.Backup(competitionPath, start.AddMinutes(20));

        // GetBackups returns only this competition's backups, newest first.
        Assert.Equal([third, second], backups.GetBackups(competitionPath).Select(b => b.Path));
        Assert.False(File.Exists(first));
        Assert.True(File.Exists(other));
        Assert.Equal(start.AddMinutes(20), backups.GetBackups(competitionPath)[0].Created);

        // Restore loads the second backup into the context and leaves a file at the competition
        // path, which no call here had written before.
        backups.Restore(second, competitionPath);
        Assert.Equal("Druhá", context.Competition.Title);
        Assert.True(File.Exists(competitionPath));

        // The interval says when the next backup is due; 0 turns backups off. A count of 0 keeps every backup.
        Assert.False(backups.IsDue(start, start.AddMinutes(9)));
        Assert.True(backups.IsDue(start, start.AddMinutes(10)));
        settings.App.BackupCount = 0;
        // With count 0 nothing is pruned, so this fourth backup leaves three listed: second, third
        // and this one.
        backups.Backup(competitionPath, start.AddMinutes(30));
        Assert.Equal(3, backups.GetBackups(competitionPath).Count);
        settings.App.BackupInterval = 0;
        // An interval of 0 is never due, even a full day later.
        Assert.False(backups.IsDue(start, start.AddDays(1)));
    }

    /// <summary>
    /// Reads one zip entry to the end as a string; disposing the reader also closes the entry
    /// stream.
    /// </summary>
    private static string Read(ZipArchiveEntry entry)
    {
        using var reader = new StreamReader(entry.Open());
        return reader.ReadToEnd();
    }
}
