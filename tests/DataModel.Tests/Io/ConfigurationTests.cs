/*
 * Exercises ConfigurationService against temp folders: each settings object and list goes to its
 * own JSON file and is read back by a second instance, the shipped FINA and masters base time
 * tables feed the points calculators, and ConfigurationMigrationService moves an old XML
 * configuration into the JSON files. The migration looks for the old file in the current
 * directory, which Migrate switches and restores around the call. One test sets TZ to a zone east
 * of UTC and puts it back in finally, clearing TimeZoneInfo's cache both times so the change takes
 * effect and does not reach other tests.
 */
using DataModel.Configuration;
using DataModel.Services;
using SwimMeetManager.Core.Data;

namespace DataModel.Tests.Io;

public class ConfigurationTests
{
    [Fact]
    public void Settings_and_lists_are_saved_and_read_as_json_in_the_app_data_folder()
    {
        // A subfolder inside a fresh temp folder, so nothing exists there before the first call.
        var folder = Path.Combine(Io.TempFolder(), "SwimMeetManager");
        var service = new ConfigurationService(new AppDataPath(folder));
        // With no files the getters still return defaults: an empty club list and non-null online
        // results settings.
        Assert.False(service.ConfigurationExists);
        // Nothing saved yet: defaults.
        Assert.Empty(service.GetClubs());
        Assert.NotNull(service.GetAppSettings().OnlineResultsSettings);

        var settings = new AppSettings { BackupCount = 5, OmegaFolderPath = "/omega", ResultsSystemUrl = "http://127.0.0.1:5070", TimeStamp = new DateTime(2024, 5, 4), LastNewsDate = new DateTime(2024, 1, 1), UpdateOption = UpdateOption.Never,
            KeepHeatNumbers = true, AutoXmlExportFilePath = "/xml/výsledky.xml" };
        service.SaveAppSettings(settings);
        service.SaveDistances([new DistanceItem { Name = "100", Length = 100, SplitLength = 50, SectionCount = 1, UseDefaultSplitLength = true, DistanceType = DistanceType.Fina }]);
        service.SaveStrokes([new StrokeItem { Name = "Volný způsob", ShortName = "VZ", CstvShortName = "V", StrokeType = StrokeType.Fina }]);
        service.SaveDisqualifications([new DisqualificationItem { Id = 1, Rule = "SW 5.1", Reason = "Nedohmátnutí" }]);
        service.SaveClubs([new ClubItem { ShortName = "KPS", Name = "Klub plaveckých sportů", WebId = 7 }]);
        service.SaveRecords([new RecordsTableItem { Name = "junioři", PoolLength = 25, AgeFrom = 15, AgeTo = 18, MenRecords = [new RecordItem { LastName = "Novák", Time = "00:55,10" }] }]);

        Assert.True(service.ConfigurationExists);
        // One file per Save call, six in all; Order makes the check independent of the order the
        // directory lists them in.
        Assert.Equal(["AppSettings.json", "Clubs.json", "Disqualifications.json", "Distances.json", "Records.json", "Strokes.json"], Directory.GetFiles(folder).Select(Path.GetFileName).Order());
        // A new instance reads the files, so the values come from disk and not from the first
        // instance.
        var read = new ConfigurationService(new AppDataPath(folder));
        var app = read.GetAppSettings();
        Assert.Equal((5, "/omega", "http://127.0.0.1:5070", UpdateOption.Never), (app.BackupCount, app.OmegaFolderPath, app.ResultsSystemUrl, app.UpdateOption));
        // Fields never set come back with their defaults: ShowFinalA false and RecordsUrl an empty
        // string rather than null.
        Assert.Equal((true, false, "/xml/výsledky.xml", string.Empty), (app.KeepHeatNumbers, app.ShowFinalA, app.AutoXmlExportFilePath, app.RecordsUrl));
        Assert.Equal((100, true), (read.GetDistances().Single().Length, read.GetDistances().Single().UseDefaultSplitLength));
        Assert.Equal("V", read.GetStrokes().Single().CstvShortName);
        Assert.Equal("SW 5.1", read.GetDisqualifications().Single().Rule);
        Assert.Equal(7, read.GetClubs().Single().WebId);
        Assert.Equal("00:55,10", read.GetRecords().Single().MenRecords.Single().Time);
        Assert.Equal((15, 18), (read.GetRecords().Single().AgeFrom, read.GetRecords().Single().AgeTo));
    }

    [Fact]
    public void The_shipped_base_time_tables_load_into_the_settings_and_give_points()
    {
        var service = new ConfigurationService(new AppDataPath(Path.Combine(Io.TempFolder(), "SwimMeetManager")));
        var settings = new Settings();
        SwimMeetManager.Core.Repository.Register(settings);

        // As the start's LoadSettings does.
        settings.FinaPoints.AddRange(service.GetFinaPoints().Select(x => x.ToFinaEventPoints()));
        settings.MastersPoints.AddRange(service.GetMastersPoints().Select(x => x.ToMastersPointsTable()));

        // 100 m VZ men, 50 m pool, base 00:46,40: 1000 × (46.40 / 50.00)³ = 799.18.
        var freestyle = new Stroke("Volný způsob", "VZ", "V", StrokeType.Fina);
        var basePoints = FinaPointsCalculator.FindBaseTime(settings, new Distance("100 m", 100, 50, true, DistanceType.Fina, 1), freestyle, Gender.Male, 50)!;
        Assert.Equal(799, FinaPointsCalculator.GetPoints(basePoints, TimePeriod.ParseExact("00:50,00")));
        // 50 m VZ men of 32, 25 m pool: 00:23,50 at 30-34 and 00:24,00 at 35-39 give 00:23,70 at 32, so 00:25,00 is 94.8.
        var masters = new MastersPointsCalculator(freestyle, new Distance("50 m", 50, 50, true, DistanceType.Masters, 1), Gender.Male, 32,
            TimePeriod.ParseExact("00:25,00"), 1, 25);
        // Points is a double, so it is compared to six decimal places.
        Assert.Equal(94.8, masters.Points, 6);
    }

    [Fact]
    public void Old_configuration_file_moves_into_the_json_files()
    {
        var folder = Io.TempFolder();
        // An appSettings section of key/value pairs and a custom ApplicationSettings section of
        // lists, plus a system.diagnostics section that must stay behind.
        File.WriteAllText(Path.Combine(folder, "SweetManager.exe.config"), """
            <?xml version="1.0" encoding="utf-8"?>
            <configuration>
              <configSections>
                <section name="ApplicationSettings" type="DataModel.Configuration.ApplicationSection, DataModel" />
              </configSections>
              <appSettings>
                <add key="BackupCount" value="3" />
                <add key="LastCompatitionPath" value="C:\zavody\posledni.swm" />
                <add key="MoveCursorToNextHeat" value="True" />
                <add key="SelectAllCategories" value="False" />
                <add key="UpdateOption" value="Notify" />
                <add key="TimeStamp" value="2020-03-01" />
              </appSettings>
              <ApplicationSettings>
                <Distances>
                  <add Name="1500" Length="1500" SplitLength="100" SectionCount="1" UseDefault="true" DistanceType="Fina, Masters" />
                </Distances>
                <Strokes>
                  <add Name="Motýlek" ShortName="M" CstvShortName="D" StrokeType="Fina" />
                </Strokes>
                <Disqualifications>
                  <add Id="12" Rule="SW 8.2" Reason="Nesoulad" />
                </Disqualifications>
                <Clubs>
                  <add WebId="7" ShortName="KPS" Name="Klub plaveckých sportů" WebUrl="kps.cz" Country="CZE" Region="P" />
                </Clubs>
                <Records>
                  <add Id="1" Name="junioři" ShortName="JR" PoolLength="25" Print="true">
                    <MenRecords>
                      <add Id="2" FirstName="Jan" LastName="Novák" BirthYear="2007" Club="KPS" Place="Plzeň" Distance="100" Stroke="VZ" Time="55.1" Year="2023" />
                    </MenRecords>
                  </add>
                </Records>
              </ApplicationSettings>
              <system.diagnostics />
            </configuration>
            """);
        var appData = Path.Combine(folder, "AppData");
        var service = new ConfigurationService(new AppDataPath(appData));
        // The old record time 55.1 must come out as 00:55,10, and the DistanceType text 'Fina,
        // Masters' as both flags combined.
        Migrate(folder, service);

        var app = service.GetAppSettings();
        Assert.Equal((3, @"C:\zavody\posledni.swm", true, false, UpdateOption.Notify, new DateTime(2020, 3, 1)),
            (app.BackupCount, app.LastCompetitionPath, app.MoveCursorToNextHeat, app.SelectAllCategories, app.UpdateOption, app.TimeStamp));
        var distance = service.GetDistances().Single();
        Assert.Equal((1500, 100, true, DistanceType.Fina | DistanceType.Masters), (distance.Length, distance.SplitLength, distance.UseDefaultSplitLength, distance.DistanceType));
        Assert.Equal(("M", "D"), (service.GetStrokes().Single().ShortName, service.GetStrokes().Single().CstvShortName));
        Assert.Equal((12L, "Nesoulad"), (service.GetDisqualifications().Single().Id, service.GetDisqualifications().Single().Reason));
        Assert.Equal(("kps.cz", 7, "P"), (service.GetClubs().Single().WebUrl, service.GetClubs().Single().WebId, service.GetClubs().Single().Region));
        var records = service.GetRecords().Single();
        Assert.Equal(("JR", 25, true), (records.ShortName, records.PoolLength, records.Print));
        Assert.Equal(("Novák", "00:55,10", 2023), (records.MenRecords.Single().LastName, records.MenRecords.Single().Time, records.MenRecords.Single().Year));
        // The moved sections leave the old file.
        var old = File.ReadAllText(Path.Combine(folder, "SweetManager.exe.config"));
        // Both migrated sections are removed from the old file, while system.diagnostics is kept.
        Assert.DoesNotContain("appSettings", old);
        Assert.DoesNotContain("ApplicationSettings", old);
        Assert.Contains("system.diagnostics", old);

        // Without an old file the settings start from today (a date JSON can write in any time zone).
        var fresh = new ConfigurationService(new AppDataPath(Path.Combine(Io.TempFolder(), "AppData")));
        var current = Io.TempFolder();
        Migrate(current, fresh);
        // Defaults for a fresh start: TimeStamp is today, LastNewsDate the Unix epoch and
        // ShowWebNews on.
        Assert.Equal((DateTime.Today, new DateTime(1970, 1, 1), true), (fresh.GetAppSettings().TimeStamp, fresh.GetAppSettings().LastNewsDate, fresh.GetAppSettings().ShowWebNews));
        // Nor is an (empty) old file left behind, which a later first start could not read.
        Assert.Empty(Directory.GetFiles(current));
    }

    [Fact]
    public void Settings_are_saved_east_of_utc_and_a_failed_save_keeps_the_old_file()
    {
        // The current TZ, which may be null, is kept so that finally can put it back.
        var timeZone = Environment.GetEnvironmentVariable("TZ");
        try
        {
            Environment.SetEnvironmentVariable("TZ", "Europe/Prague");
            // TimeZoneInfo caches the local zone; clearing it makes the new TZ take effect, and
            // the assert checks the zone really switched.
            TimeZoneInfo.ClearCachedData();
            Assert.Equal("Europe/Prague", TimeZoneInfo.Local.Id);

            // The configuration folder exists without AppSettings.json: the start's default settings, saved by the settings screen.
            var folder = Io.TempFolder();
            var service = new ConfigurationService(new AppDataPath(folder));
            // AppSettings.json is missing, so this returns defaults with today's TimeStamp, which
            // must read back as today after the save in a zone ahead of UTC.
            var app = service.GetAppSettings();
            app.BackupCount = 4;
            service.SaveAppSettings(app);
            Assert.Equal((4, DateTime.Today), (service.GetAppSettings().BackupCount, service.GetAppSettings().TimeStamp));

            var saved = File.ReadAllText(Path.Combine(folder, "AppSettings.json"));
            // A save that throws, here for a TimeStamp of DateTime.MinValue, must leave the file's
            // text exactly as it was.
            Assert.ThrowsAny<Exception>(() => service.SaveAppSettings(new AppSettings { TimeStamp = DateTime.MinValue }));
            Assert.Equal(saved, File.ReadAllText(Path.Combine(folder, "AppSettings.json")));
        }
        finally
        {
            Environment.SetEnvironmentVariable("TZ", timeZone);
            TimeZoneInfo.ClearCachedData();
        }
    }

    /// <summary>
    /// Runs the migration with the folder as the current directory, where it looks for the old file.
    /// </summary>
    private static void Migrate(string folder, ConfigurationService service)
    {
        // CurrentDirectory is process-wide, so it is restored in finally even when the migration
        // throws.
        var current = Environment.CurrentDirectory;
        try
        {
            Environment.CurrentDirectory = folder;
            new ConfigurationMigrationService(service).MigrateConfiguration();
        }
        finally
        {
            Environment.CurrentDirectory = current;
        }
    }
}
