/*
 * Builds a small competition archive and loads it into a new DataContext for tests. Open
 * serializes each list of a Files instance with DataContractSerializer into its own XML entry of a
 * zip in a new temp folder. It then registers fresh settings and the context in Repository and
 * loads the archive with CompetitionFileReader. Repository registration is process-wide, so the
 * assembly's CollectionBehavior makes tests run one at a time. A test can change the Files before
 * they are written, through the optional callback.
 */
using System.IO.Compression;
using System.Runtime.Serialization;
using DataModel;
using DataModel.Serialization.Competition;
using DataModel.Serialization.Competition.Data;
using SwimMeetManager.Core;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace DataModel.Tests;

/// <summary>
/// Writes a small competition file under a temp folder and opens it into the (shared) DataContext.
/// Event 1: 100 m VZ mixed, two heats, a tie, a disqualification and an out-of-competition swim; event 2: 100 m PRS
/// men, not swum; event 3: 4x50 m VZ relay.
/// </summary>
public static class CompetitionFile
{
    /// <summary>
    /// Events refer to distances and strokes by strings ("100 m", "4x50 m", "VZ", "PRS"), which are
    /// the names given here. The relay distance differs in its total of 200 and its last argument
    /// of 4.
    /// </summary>
    public static Settings NewSettings()
    {
        var settings = new Settings();
        settings.Distances.Add(new Distance("100 m", 100, 50, true, DistanceType.Fina, 1));
        settings.Distances.Add(new Distance("4x50 m", 200, 50, true, DistanceType.Fina, 4));
        settings.Strokes.Add(new Stroke("Volný způsob", "VZ", "V", StrokeType.Fina));
        settings.Strokes.Add(new Stroke("Prsa", "PRS", "P", StrokeType.Fina));
        // FINA base times exist only for 100 m VZ in a 25 m pool: 50.00 s for men and 55.00 s for
        // women. Breaststroke and the relay have none.
        settings.FinaPoints.Add(new FinaEventPoints(settings.Distances[0], settings.Strokes[0], 25, Gender.Male, 3, TimePeriod.ParseExact("00:50,00")));
        settings.FinaPoints.Add(new FinaEventPoints(settings.Distances[0], settings.Strokes[0], 25, Gender.Female, 3, TimePeriod.ParseExact("00:55,00")));
        return settings;
    }

    /// <summary>
    /// Writes the file, registers the settings and the context and opens the file.
    /// </summary>
    public static DataContext Open(Action<Files>? change = null)
    {
        var files = new Files();
        // The callback runs before anything is serialized, so its edits end up in the file.
        // CompetitionTests uses it to add an entry for an unknown event and to write a malformed
        // time.
        change?.Invoke(files);
        // Each call gets its own temp folder. Nothing here deletes it.
        var path = Path.Combine(Directory.CreateTempSubdirectory("datamodel-tests").FullName, "competition.zip");
        // The archive must be disposed before Load: a zip written in Create mode is only complete
        // once closed.
        using (var archive = ZipFile.Open(path, ZipArchiveMode.Create))
        {
            Write(archive, "Competition.xml", files.Competition);
            Write(archive, "Categories.xml", files.Categories);
            Write(archive, "Sessions.xml", files.Sessions);
            Write(archive, "Events.xml", files.Events);
            Write(archive, "Heats.xml", files.Heats);
            Write(archive, "Clubs.xml", files.Clubs);
            Write(archive, "Competitors.xml", files.Competitors);
            Write(archive, "Entries.xml", files.Entries);
            Write(archive, "Relays.xml", files.Relays);
            Write(archive, "PositionPoints.xml", files.PositionPoints);
        }

        var settings = NewSettings();
        var context = new DataContext();
        // Settings and context are registered before the file is read. Each call creates new
        // instances of both.
        Repository.Register(settings);
        Repository.Register(context);
        new CompetitionFileReader(context, settings).Load(path);
        return context;
    }

    /// <summary>
    /// Serializes with the static type T. Disposing the entry stream before the next CreateEntry
    /// matters, because a zip in Create mode allows only one open entry at a time.
    /// </summary>
    private static void Write<T>(ZipArchive archive, string name, T data)
    {
        using var stream = archive.CreateEntry(name).Open();
        new DataContractSerializer(typeof(T)).WriteObject(stream, data);
    }

    public class Files
    {
        /// <summary>
        /// Six lanes numbered from 1, a 25 m pool with 50 m splits, and times kept to two decimals.
        /// </summary>
        public CompetitionData Competition { get; } = new()
        {
            Lanes = 6, FirstLane = 1, SplitLength = 50, PoolLength = 25, Title = "Velká cena", Club = "KPS", Address = "", City = "Plzeň",
            DateFrom = new DateTime(2024, 5, 4), DateTo = new DateTime(2024, 5, 4), EntriesDeadline = new DateTime(2024, 4, 30), OnlineId = "Z-42",
            FeeClub = 100, FeeCompetitor = 50, FeeIndividual = 80, FeeRelay = 200, FeeOnlyAccepted = true, TimeAccuracy = 2,
            CompetitionType = CompetitionType.Fina, Timing = Timing.Automatic
        };

        /// <summary>
        /// Both categories are mixed gender. Ž10 covers births 2010-11 and Ž12 covers 2012-13, so
        /// event 1's swimmers fall into both.
        /// </summary>
        public CategoryList Categories { get; } =
        [
            new() { Id = 1, ShortName = "Ž10", Name = "Žactvo 2010-11", Gender = Gender.Mix, BornFrom = 2010, BornTo = 2011 },
            new() { Id = 2, ShortName = "Ž12", Name = "Žactvo 2012-13", Gender = Gender.Mix, BornFrom = 2012, BornTo = 2013 }
        ];

        public SessionList Sessions { get; } =
        [
            new() { Id = 1, SessionNumber = 1, Name = "1. část", Date = new DateTime(2024, 5, 4), WarmUpBegin = "8:00", WarmUpEnd = "8:50", SessionBegin = "9:00" }
        ];

        /// <summary>
        /// Event 2 has status Created and no categories. Event 3 is the relay and also lists no
        /// categories.
        /// </summary>
        public EventList Events { get; } =
        [
            Event(1, 1, "100 m", "VZ", Gender.Mix, EventStatus.Finished, 1, 2),
            Event(2, 2, "100 m", "PRS", Gender.Male, EventStatus.Created),
            Event(3, 3, "4x50 m", "VZ", Gender.Male, EventStatus.Finished)
        ];

        /// <summary>
        /// Event 2 has no heat, so its entries use heat 0.
        /// </summary>
        public HeatList Heats { get; } =
        [
            new() { Id = 11, EventId = 1, Name = "Rozplavba 1", HeatNumber = 1 },
            new() { Id = 12, EventId = 1, Name = "Rozplavba 2", HeatNumber = 2 },
            new() { Id = 31, EventId = 3, Name = "Rozplavba 1", HeatNumber = 1 }
        ];

        public ClubList Clubs { get; } = [Club(1, "KPS", "P"), Club(2, "SKB", "B")];

        /// <summary>
        /// Jan, Petr and Jana fall in Ž10 by birth year, and Eva and Adam in Ž12. Jan, Eva and Adam
        /// belong to club 1 (KPS).
        /// </summary>
        public CompetitorList Competitors { get; } =
        [
            Competitor(1, 1, "Jan", "Novák", Gender.Male, 2010, "100"),
            Competitor(2, 2, "Petr", "Dvořák", Gender.Male, 2011, "200"),
            Competitor(3, 1, "Eva", "Svobodová", Gender.Female, 2012, "300"),
            Competitor(4, 2, "Jana", "Černá", Gender.Female, 2010, "400"),
            Competitor(5, 1, "Adam", "Malý", Gender.Male, 2013, "500")
        ];

        /// <summary>
        /// In event 1, Jan and Petr tie at 01:02,00 in heat 11. Jana has final time zero and a rule
        /// in dsq. Adam has the fastest time but is out of competition. The two event 2 entries
        /// have no heat, lane or final time.
        /// </summary>
        public EntryList Entries { get; } =
        [
            Entry(101, 1, 1, 11, 3, "01:05,00", "01:02,00"),
            Entry(102, 2, 1, 11, 4, "01:06,00", "01:02,00"),
            Entry(103, 3, 1, 12, 3, "01:12,00", "01:10,00"),
            Entry(104, 4, 1, 12, 4, "01:08,00", "00:00,00", dsq: "SW 5.1"),
            Entry(105, 5, 1, 12, 5, "01:20,00", "01:00,00", ooc: true),
            Entry(201, 1, 2, 0, 0, "01:30,00", "00:00,00"),
            Entry(202, 2, 2, 0, 0, "01:31,00", "00:00,00")
        ];

        /// <summary>
        /// KPS's relay lists Jan and Adam, SKB's lists only Petr.
        /// </summary>
        public RelayList Relays { get; } =
        [
            Relay(301, 1, "A", [1, 5], "02:00,00"),
            Relay(302, 2, "A", [2], "02:05,00")
        ];

        public PositionPointsList PositionPoints { get; } =
        [
            new() { Position = 1, Individual = 10, Relay = 20 },
            new() { Position = 2, Individual = 8, Relay = 16 },
            new() { Position = 3, Individual = 6, Relay = 12 }
        ];

        /// <summary>
        /// All events go into session 1. The name joins distance and stroke, e.g. "100 m VZ", and
        /// limits and print settings are left empty.
        /// </summary>
        public static EventData Event(long id, int number, string distance, string stroke, Gender gender, EventStatus status, params long[] categories) => new()
        {
            Id = id, SessionId = 1, Name = $"{distance} {stroke}", EventNumber = number, Categories = [.. categories], Distance = distance, Stroke = stroke, Gender = gender,
            EventStatus = status, EventLimit = new EventLimitData(), PrintSeedingSettings = new(), PrintResultsSettings = new(), CategoryLimits = []
        };

        public static ClubData Club(long id, string shortName, string region) => new()
        {
            Id = id, ShortName = shortName, Name = "", Address = "", Phone = "", Email = "", WebUrl = "", Contact = "", Country = "CZE", Region = region
        };

        public static CompetitorData Competitor(long id, long club, string first, string last, Gender gender, int year, string registration) => new()
        {
            Id = id, ClubId = club, FirstName = first, LastName = last, Gender = gender, BirthYear = year, RegistrationId = registration
        };

        /// <summary>
        /// Every entry with a final time other than "00:00,00" gets one split at 50 m of 00:30,00.
        /// A zero time gets none.
        /// </summary>
        public static EntryData Entry(long id, long competitor, long evt, long heat, int lane, string entryTime, string finalTime, string dsq = "", bool ooc = false) => new()
        {
            Id = id, CompetitorId = competitor, EventId = evt, HeatId = heat, LaneNumber = lane, EntryTime = entryTime, FinalTime = finalTime,
            DisqualificationRule = dsq, DisqualificationReason = "", OutOfCompetition = ooc, Note = "", ReactionTime = "",
            Splits = finalTime == "00:00,00" ? [] : [new SplitData { Distance = 50, Time = "00:30,00" }]
        };

        /// <summary>
        /// Every relay goes to event 3, heat 31, with entry time 02:10,00. The lane is the club id,
        /// so KPS swims lane 1 and SKB lane 2.
        /// </summary>
        public static RelayData Relay(long id, long club, string name, long[] competitors, string finalTime) => new()
        {
            Id = id, ClubId = club, EventId = 3, HeatId = 31, LaneNumber = (int)club, Name = name, Competitors = [.. competitors], EntryTime = "02:10,00",
            FinalTime = finalTime, DisqualificationRule = "", DisqualificationReason = "", Note = "", ReactionTime = ""
        };
    }
}
