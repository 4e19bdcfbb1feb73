/*
 * Runs the file exporters against the shared competition, writing into temp folders and reading
 * the output back as XML, CSV or text lines. Several tests change the context after an export to
 * show that the output follows the data, for example a changed final time changes the results
 * hash. The heat-file tests point the shared Settings at their folder before exporting. The
 * results-load test chains the heat-file reader and the XML export in the order the program runs
 * them.
 */
using System.Security.Cryptography;
using System.Text;
using System.Xml.Linq;
using DataModel.Stream;
using DataModel.Stream.Export;

namespace DataModel.Tests.Io;

public class ExportTests
{
    [Fact]
    public void Competition_xml_carries_a_stable_hash_over_its_results()
    {
        var context = Io.Open();
        // The "out" folder does not exist yet, so the exporter has to create the directory before
        // the file can be loaded below.
        var path = Path.Combine(Io.TempFolder(), "out", "competition.xml");
        var exporter = new CompetitionXmlExporter(context, Io.Settings);

        exporter.Export(path);

        var results = XDocument.Load(path).Root!.Element("Results")!;
        // The hash input is the unformatted text of each child element of Results, joined with
        // nothing between them; its SHA-256 over UTF-8 bytes must equal the lowercase hex in the
        // hash attribute.
        var content = string.Concat(results.Elements().Select(e => e.ToString(SaveOptions.DisableFormatting)));
        Assert.Equal(Convert.ToHexStringLower(SHA256.HashData(Encoding.UTF8.GetBytes(content))), results.Attribute("hash")!.Value);
        // Five finished individual results and two relays; the disqualified one shows its rule and no splits.
        Assert.Equal(7, results.Elements().Count());
        // Entry 104 is the disqualified one: its time attribute holds the rule text, and it has no
        // split children.
        var dsq = results.Elements().Single(r => r.Attribute("entryId")!.Value == "104");
        Assert.Equal(("SW 5.1", false), (dsq.Attribute("time")!.Value, dsq.HasElements));
        // CreateDocument builds the same document in memory without writing it, so it yields the
        // same hash.
        Assert.Equal(results.Attribute("hash")!.Value, Hash(exporter));
        context.IndividualEntries.Find(101)!.FinalTime = new(62.01m);
        // The hash is recomputed from the current context, so changing one final time changes it.
        Assert.NotEqual(results.Attribute("hash")!.Value, Hash(exporter));
        // Only two events of the first session carry child elements in the schedule.
        Assert.Equal(2, XDocument.Load(path).Root!.Element("Schedule")!.Element("Session")!.Elements("Event").Count(e => e.HasElements));
    }

    [Fact]
    public async Task Event_results_csv_has_a_row_per_result_and_quotes_what_needs_it()
    {
        var context = Io.Open();
        // The name contains a semicolon and quotes, so the CSV must quote the field and double the
        // inner quotes.
        context.Events.Find(1)!.Name = "100 m; \"VZ\"";
        var manager = new ResultsManager(context);
        var path = Path.Combine(Io.TempFolder(), "results.csv");

        await new EventResultsExporter().ExportAsync([manager.GetResults(context.Events.Find(1)!), manager.GetResults(context.Events.Find(3)!)], path);

        var lines = File.ReadAllLines(path, Encoding.UTF8);
        // 21 fixed columns plus 29 split columns, one for every 50 m from 50 to 1450 (1450 / 50 =
        // 29), so the last header is Split1450m.
        Assert.Equal(21 + 29, lines[0].Split(';').Length);
        Assert.Equal("Split1450m", lines[0].Split(';')[^1]);
        // Header plus five individual and two relay rows.
        Assert.Equal(1 + 5 + 2, lines.Length);
        // Rows follow the ranking: the tie shares first place, out of competition and disqualified come last without a place.
        Assert.Equal("1;\"100 m; \"\"VZ\"\"\";100V;;1;Novák;Jan;100;2010;M;KPS;01:02,00;524;2024-05-04;01:05,00;R;1;3;;;;00:30,00", lines[1]);
        // Rows of event 1 have the quoted name containing ';', which a plain Split breaks into an
        // extra field, so their place sits at index 5 instead of 4.
        Assert.Equal(["1", "1", "3", "0", "0", "1", "2"], lines[1..].Select(l => l.Split(';')[l.StartsWith("1;") ? 5 : 4]));
        Assert.EndsWith(";SW 5.1;;;", lines[5]);
        // Relay rows leave the name, distance and birth fields empty and put the team letter in
        // the first-name column.
        Assert.Equal("3;4x50 m VZ;4x50V;;1;A;;;;M;KPS;02:00,00;0;2024-05-04;02:10,00;R;1;1;;;;;;", lines[6]);
    }

    [Fact]
    public void Old_web_omega_and_plav09_exports()
    {
        var context = Io.Open();
        // Without this, event 2 has no heats, and the exports that list heats, lanes and seeding
        // would have nothing for it.
        SeedEvent2(context);
        var folder = Io.TempFolder();
        var web = new OldCspsWebExporter(context, Io.Settings);
        var omega = new OmegaCsvExporter(context);

        web.ExportCspsEntries(Path.Combine(folder, "entries.csv"));
        web.ExportCspsResults(Path.Combine(folder, "results.csv"));
        web.ExportSchedule(Path.Combine(folder, "schedule.csv"));
        omega.ExportOmegaEntries(Path.Combine(folder, "omega-entries.csv"));
        omega.ExportOmegaSeeding(Path.Combine(folder, "omega-seeding.csv"));
        omega.ExportOmegaResults(Path.Combine(folder, "omega-results.csv"), [context.Clubs.Find(2)!]);
        new OtherExporter(context).ExportSchedulePlav09(Path.Combine(folder, "plav09.txt"));
        new OtherExporter(context).ExportSchedulePlav09(Path.Combine(folder, "plav09.txt"));

        var entries = Io.ReadLines(Path.Combine(folder, "entries.csv"));
        // The entries file starts with an empty line before the data rows.
        Assert.Equal("", entries[0]);
        Assert.Equal("0,Z-42,1,\"KPS\",\"NOVÁK\",\"Jan\",\"1\",\"2010\",1,\"100 m VZ\",\"01:05.00\",\"1\",\"3\",\"01:02.00\",524,1,1,0,62.00,1,\"100 V\"", entries[1]);
        Assert.Contains(entries, l => l.Contains("\"Diskval.\",0,0,0,0,6039.99"));
        // Relays close the file, keyed by the entry.
        Assert.EndsWith(",302,\"4x50 V\"", entries[^1]);
        // Same row count as the results CSV test: header plus five individual and two relay rows.
        Assert.Equal(1 + 5 + 2, Io.ReadLines(Path.Combine(folder, "results.csv")).Length);
        var schedule = Io.ReadLines(Path.Combine(folder, "schedule.csv"));
        Assert.Equal("0,Z-42,1,\"100 V\",\"100\",\"Volný způsob\",\"Ž10; Ž12\",\"Žactvo 2010-11, Žactvo 2012-13\",\"2010\",\"2013\",\"1\",0,\" \",\" \",\"\",\"2024-5-04\",\"0800\",\"0900\",1,1,\"1. část\",\"\"", schedule[1]);

        var omegaEntries = Io.ReadLines(Path.Combine(folder, "omega-entries.csv"));
        // The first five lines are the competition header fields.
        Assert.Equal(["Z-42", "Velká cena", "04.05.2024", "Plzeň", "25"], omegaEntries[..5]);
        Assert.Equal("C", omegaEntries[6]);
        // The finished event is listed by final time: Adam (out of competition, 01:00,00) first, then Jan.
        Assert.Equal("1;\"100V\";2;\"NOVÁK\";\"Jan\";\"2010\";\"M\";\"KPS\";01:05,00;0;1;3;04.05.2024;\"00:30,00\";\"\";\"\";\"\";\"\";\" \";\" \";\" \";\" \"", omegaEntries[20]);
        // 19 header lines followed by nine entry rows.
        Assert.Equal(19 + 7 + 2, omegaEntries.Length);
        // The Export menu's Omega CSV: the seeded event's start list with heat and lane, entry times in the time column.
        var omegaSeeding = Io.ReadLines(Path.Combine(folder, "omega-seeding.csv"));
        // The seeding file has the same layout and length as the entries file, but with lanes from
        // the seeding.
        Assert.Equal(omegaEntries.Length, omegaSeeding.Length);
        Assert.StartsWith("2;\"100P\";1;\"DVOŘÁK\";\"Petr\";\"2011\";\"M\";\"SKB\";01:31,00;0;1;4;04.05.2024;", omegaSeeding[25]);
        // Only SKB's rows, ranked as in the full list: Petr ties Jan for second after Adam, Jana is disqualified.
        var omegaResults = Io.ReadLines(Path.Combine(folder, "omega-results.csv"))[19..];
        Assert.Equal(["1;\"100V\";2;\"DVOŘÁK\"", "1;\"100V\";0;\"ČERNÁ\"", "3;\"4x50V\";2;\"A\""], omegaResults.Select(l => string.Join(';', l.Split(';')[..4])));
        // The second row, the disqualified one, carries this time followed by a zero field.
        Assert.Contains(";99:99,99;0;", omegaResults[1]);

        // PLAV09: date, lanes, then seven lines per event (number, distance and stroke, name, round, heats, gender, splits).
        Assert.Equal(["240504", "6", "01", "100 VZ", "100 m VZ", "R", "2", "X", "1"], Io.ReadLines(Path.Combine(folder, "plav09.txt"))[..9]);
        // The repeated export replaces the file: the date, the lanes and seven lines an event.
        Assert.Equal(2 + 7 * context.Events.Count, Io.ReadLines(Path.Combine(folder, "plav09.txt")).Length);
    }

    [Fact]
    public void Omega_heat_files_for_an_event_and_a_heat()
    {
        var context = Io.Open();
        var folder = Io.TempFolder();
        // The exporter reads the backup folder from Settings when it writes, so the folder must be
        // set before ExportEvent.
        Io.Settings.App.OmegaBackupFolderPath = folder;
        var dialogs = new RecordingDialogs();
        var exporter = new OmegaDataExporter(Io.Settings, dialogs, context);

        // Event 1 has two heats, so two heat files appear; a line with a single time has no final
        // time.
        exporter.ExportEvent(context.Events.Find(1)!);

        Assert.Equal(["3. 00:30.00 01:02.00", "4. 00:30.00 01:02.00"], File.ReadAllLines(Path.Combine(folder, "00101.txt")));
        Assert.Equal(["3. 00:30.00 01:10.00", "4. 00:00.00", "5. 00:30.00 01:00.00"], File.ReadAllLines(Path.Combine(folder, "00102.txt")));
        // A folder that does not exist makes the write fail; ExportHeat catches it and reports one
        // error dialog instead of throwing.
        Io.Settings.App.OmegaBackupFolderPath = Path.Combine(folder, "missing");
        exporter.ExportHeat(context.Heats.Find(31)!);
        Assert.StartsWith("error: Při ukládání rozplavby 1 (4x50 m VZ)", Assert.Single(dialogs.Messages));
    }

    [Fact]
    public void Automatic_xml_export_after_a_results_load_holds_the_loaded_times()
    {
        var context = Io.Open();
        var evt = context.Events.Find(1)!;
        evt.EventStatus = EventStatus.Seeded;
        // Resetting the event to Seeded and clearing the non-disqualified final times leaves the
        // loaded file as the only source of these times.
        evt.GetEntries().Where(e => !e.IsDisqualified).ToList().ForEach(e => e.FinalTime = default);
        var folder = Io.TempFolder();
        // Named like the file ExportHeat writes for heat 11, the first heat of event 1, as the
        // last test shows.
        File.WriteAllLines(Path.Combine(folder, "00101.txt"), ["3. 00:31.00 01:01.50", "4. 00:32.00 01:03.00"]);
        Io.Settings.App.IsAutoXmlExportEnabled = true;
        Io.Settings.App.AutoXmlExportFilePath = Path.Combine(folder, "xml", "competition.xml");

        // The program's "Načíst výsledky z časomíry" for Omega, then its automatic export.
        var stream = new OmegaStream(folder, Io.Settings);
        // Only unfinished events are loaded, in schedule order.
        context.Events.GetEventsSorted().Where(x => x.EventStatus != EventStatus.Finished).ToList().ForEach(stream.LoadResults);
        new CompetitionXmlExporter(context, Io.Settings).Export(Io.Settings.App.AutoXmlExportFilePath);

        var results = XDocument.Load(Io.Settings.App.AutoXmlExportFilePath).Root!.Element("Results")!;
        var content = string.Concat(results.Elements().Select(e => e.ToString(SaveOptions.DisableFormatting)));
        Assert.Equal(Convert.ToHexStringLower(SHA256.HashData(Encoding.UTF8.GetBytes(content))), results.Attribute("hash")!.Value);
        // The XML writes times with a decimal comma, so 01:01.50 from the file appears as
        // 01:01,50.
        Assert.Equal(["01:01,50", "01:03,00"], results.Elements().Where(r => r.Attribute("eventId")!.Value == "1" && r.Attribute("heatId")!.Value == "11").Select(r => r.Attribute("time")!.Value));
    }

    [Fact]
    public void Omega_heat_file_written_on_save_reads_back_through_omega_stream()
    {
        var context = Io.Open();
        var folder = Io.TempFolder();
        Io.Settings.App.OmegaBackupFolderPath = folder;
        var heat = context.Heats.Find(11)!;
        // Changed before the heat file is written, so reading it back must return 63.4 instead of
        // the original time.
        context.IndividualEntries.Find(102)!.FinalTime = new(63.4m);

        // The heat editor's OK in a competition that loads its results from Omega.
        new OmegaDataExporter(Io.Settings, new RecordingDialogs(), context).ExportHeat(heat);

        var entries = heat.Event.GetEntries();
        // Times and splits are cleared so that anything present after LoadHeatResults came from
        // the file.
        entries.ForEach(e => { e.FinalTime = default; e.SplitTimes.Clear(); });
        new OmegaStream(folder, Io.Settings).LoadHeatResults(heat, entries);
        // Entry 101 keeps its 62 s final and 30 s split at 50 m; entry 102 gets the 63.4 s set
        // above.
        Assert.Equal([(62m, 30m), (63.4m, 30m)], new[] { 101L, 102L }.Select(id => context.IndividualEntries.Find(id)!).Select(e => (e.FinalTime.Time, e.SplitTimes[50]!.Time.Time)));
    }

    /// <summary>
    /// Builds the document in memory, so the hash reflects the context at the moment of the call.
    /// </summary>
    private static string Hash(CompetitionXmlExporter exporter) => exporter.CreateDocument().Root!.Element("Results")!.Attribute("hash")!.Value;

    /// <summary>
    /// Places the entries of event 2 into a heat, so every event has its heats.
    /// </summary>
    private static void SeedEvent2(DataContext context)
    {
        var evt = context.Events.Find(2)!;
        evt.EventStatus = EventStatus.Seeded;
        var heat = new Heat("Rozplavba 1", 1, "1") { Event = evt };
        context.Heats.Add(heat);
        // Lanes are handed out from 3 upward in GetEntries order.
        var lane = 3;
        foreach (var entry in evt.GetEntries())
        {
            entry.Heat = heat;
            entry.LineNumber = lane++;
        }
    }
}
