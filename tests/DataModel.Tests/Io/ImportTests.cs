/*
 * Writes input files in the program's encoding, feeds them to the import readers and checks what
 * lands in the shared competition or in the returned messages. Entries and withdrawals are read
 * line by line: lines that do not fit become warnings or errors while the rest of the file is
 * still read, but a bad withdrawals header throws. Records come from a file and from a local
 * HttpListener serving the same bytes. The last test rebuilds a competition from a results list,
 * saves it and reopens it to check what survives the round trip.
 */
using System.Net;
using DataModel.Localizations;
using DataModel.Serialization.Competition;
using DataModel.Stream.Import;

namespace DataModel.Tests.Io;

public class ImportTests
{
    /// <summary>
    /// The header lines an entries file must start with before its data lines.
    /// </summary>
    private static readonly string[] EntriesHeader = ["Z-42", "Velká cena", "Plzeň", "04.05.2024", "KPS"];

    [Fact]
    public async Task Entries_file_adds_clubs_competitors_and_entries()
    {
        var context = Io.Open();
        // Ten semicolon-separated fields: name, birth year, gender, event number, distance, entry
        // time, date, place and registration number.
        var path = Io.WriteFile("entries.txt", [.. EntriesHeader, "NOVÁKOVÁ;Lucie;2011;Z;1;100 V;1:10,00;01.04.2024;Plzeň;900"]);
        var reader = new EntriesReader(Io.Settings, new LocalizationManager(), context);

        // ParseEntriesAsync only reads and checks lines; LoadEntries then adds those marked for
        // import and returns the log, empty when nothing went wrong.
        var log = reader.LoadEntries(await reader.ParseEntriesAsync(path));

        Assert.Empty(log);
        var entry = context.IndividualEntries.Single(e => e.Competitor.RegistrationId == "900");
        // The uppercase surname is stored capitalized, and 1:10,00 becomes 70 seconds.
        Assert.Equal(("Nováková", "KPS", 1, 70m), (entry.Competitor.LastName, entry.Competitor.Club.ShortName, entry.Event.EventNumber, entry.EntryTime.Time));
    }

    [Fact]
    public async Task Entries_file_lines_that_do_not_fit_become_warnings()
    {
        var context = Io.Open();
        var path = Io.WriteFile("entries.txt", [.. EntriesHeader,
            "Novák;Jan;2010;M;1;100 V;01:05,00;01.04.2024;Plzeň;100",        // already entered
            "Malý;Adam;2013;M;2;100 V;01:30,00;01.04.2024;Plzeň;500",        // event 2 is breaststroke
            "Malý;Adam;2013;M;9;100 V;01:30,00;01.04.2024;Plzeň;500",        // no such event
            "Malý;Adam;rok;M;1;100 V;01:30,00;01.04.2024;Plzeň;500",         // birth year
            "Malý;Adam;2013;M;1;100 V;01:30,00;01.04.2024;Plzeň"]);          // no registration number: 9 columns
        var reader = new EntriesReader(Io.Settings, new LocalizationManager(), context);

        var entries = await reader.ParseEntriesAsync(path);
        var log = reader.LoadEntries(entries);

        // One state per data line, in file order.
        Assert.Equal([EntriesReader.EntryState.Ok, EntriesReader.EntryState.Warn, EntriesReader.EntryState.Error, EntriesReader.EntryState.Error, EntriesReader.EntryState.Error],
            entries.Select(e => e.State));
        Assert.False(entries[1].Import);
        // The warning comes from the stroke not matching event 2.
        Assert.Contains("nesouhlasí", entries[1].ErrorMessage);
        // Errors are logged when read and again for entries marked for import; the warned line is not imported.
        Assert.All(log, l => Assert.Equal(LoadResultType.Error, l.Code));
        // Reading errors come first in line order; the duplicate-entry error is added when
        // LoadEntries processes the lines marked for import.
        Assert.Equal(["Disciplína s číslem 9 neexistuje.", "Ročník narození musí mít číselný formát", "Řádek musí obsahovat minimálně 10 sloupců.", "Závodník Novák Jan (KPS) má již přihlášenou přihlášku do disciplíny číslo 1."],
            log.Select(l => l.Description));
        Assert.Equal(7, context.IndividualEntries.Count);
    }

    [Fact]
    public void Withdrawals_file_lines_and_header_that_do_not_fit()
    {
        var context = Io.Open();
        var reader = new DeregistrationsReader(Io.Settings, new LocalizationManager(), context);
        // Header lines come first, including a blank line, followed by one data line for each
        // case.
        var path = Io.WriteFile("withdrawals.txt", "Z-42", "", "Velká cena", "Plzeň", "04.05.2024",
            "400;ČERNÁ;JANA;2010;SKB;z;1;100 V;01.05.2024",
            "401;Malý;Adam;2013;KPS;M;1",
            "402;Malý;Adam;rok;KPS;M;1;100 V;01.05.2024",
            "403;Malý;Adam;2013;KPS;M;x;100 V;01.05.2024",
            "404;Malý;Adam;2013;KPS;M;1;100 V;1.5.2024");

        // Returns the accepted withdrawals together with messages for the lines it rejected.
        var result = reader.LoadDeregistrations(path);

        // Blank lines do not count; names are capitalized and only a capital Z is a woman.
        var item = Assert.Single(result.Deregistrations);
        // The uppercase name is capitalized, the lowercase z is read as male, and 01.05.2024
        // becomes the date.
        Assert.Equal(("Černá", "Jana", Gender.Male, new DateTime(2024, 5, 1)), (item.LastName, item.FirstName, item.Gender, item.Date));
        // Descriptions that contain " nemá " are cut from that word on, dropping the part of the
        // message that names the line; the 7-field line gives the format error.
        Assert.Equal(["Chybný formát záznamu", "nemá validní datum narození rok", "nemá validní číslo disciplíny x", "nemá validní datum odhlášky 1.5.2024"],
            result.Messages.Select(m => m.Description.Contains(" nemá ") ? m.Description[m.Description.IndexOf("nemá")..] : m.Description));
        // A header whose date is 4.5.2024 is rejected with an exception rather than a message.
        Assert.Throws<InvalidOperationException>(() => reader.LoadDeregistrations(Io.WriteFile("bad.txt", "Z-42", "Velká cena", "Plzeň", "4.5.2024")));
        // A header of only three lines also throws.
        Assert.Throws<InvalidOperationException>(() => reader.LoadDeregistrations(Io.WriteFile("short.txt", "Z-42", "Velká cena", "Plzeň")));
    }

    [Fact]
    public async Task Records_from_a_file_and_from_a_url()
    {
        var context = Io.Open();
        // Three records for one table and one line too short to be a record.
        string[] lines =
        [
            "junioři;M;25;Novák;Jan;2007;KPS;0:55,10;01.03.2023;Plzeň;;100 V",
            "junioři;Z;25;Černá;Jana;2008;SKB;1:01,20;02.03.2023;Brno;;100 V",
            "junioři;M;25;Štafeta A;;;KPS;1:45,00;02.03.2023;Brno;Novák, Dvořák;4x50 V",
            "krátký;řádek"
        ];
        var path = Io.WriteFile("records.txt", lines);
        var reader = new RecordsReader(Io.Settings, new LocalizationManager(), context);

        var fromFile = await reader.LoadRecordsFromPathAsync(path);

        var table = Assert.Single(fromFile);
        Assert.Equal(("junioři", 25, 15, 18), (table.Name, table.PoolLength, table.AgeFrom, table.AgeTo));
        // 0:55,10 is 55.1 s and 1:45,00 is 105 s.
        Assert.Equal([55.1m, 105m], table.MenRecords.Select(r => r.Time.Time));
        // In a relay record, the team name lands in FirstName and the member list in LastName.
        Assert.Equal(("Štafeta A", "Novák, Dvořák"), (table.MenRecords[1].FirstName, table.MenRecords[1].LastName));
        Assert.Equal("Černá", Assert.Single(table.WomenRecords).LastName);

        using var listener = new HttpListener();
        // FreePort gives a port that is free at the moment it is checked, so the listener can bind
        // to it.
        var url = $"http://127.0.0.1:{Io.FreePort()}/records/";
        listener.Prefixes.Add(url);
        listener.Start();
        // Serves exactly one request with the file's bytes, then closes the response so the
        // client's read ends.
        var serving = Task.Run(async () =>
        {
            var request = await listener.GetContextAsync();
            var body = File.ReadAllBytes(path);
            await request.Response.OutputStream.WriteAsync(body);
            request.Response.Close();
        });

        // The records screen reads the settings' records URL.
        Io.Settings.App.RecordsUrl = url + "records.txt";
        var fromUrl = await reader.LoadRecordsFromUrlAsync(Io.Settings.App.RecordsUrl, CancellationToken.None);
        // Awaiting the server task surfaces any error on the serving side.
        await serving;

        // The short line adds no record: two men's and one women's record.
        Assert.Equal(3, Assert.Single(fromUrl).MenRecords.Count + fromUrl[0].WomenRecords.Count);
    }

    [Fact]
    public async Task Records_url_that_is_not_found_or_unreachable_is_an_error()
    {
        var reader = new RecordsReader(Io.Settings, new LocalizationManager(), Io.Open());
        using var listener = new HttpListener();
        var url = $"http://127.0.0.1:{Io.FreePort()}/records/";
        listener.Prefixes.Add(url);
        listener.Start();
        var serving = Task.Run(async () =>
        {
            var request = await listener.GetContextAsync();
            // A 404 with an HTML body; the reader must not parse that body as records.
            request.Response.StatusCode = 404;
            await request.Response.OutputStream.WriteAsync("<html>Not found</html>"u8.ToArray());
            request.Response.Close();
        });

        var notFound = await Assert.ThrowsAsync<HttpRequestException>(() => reader.LoadRecordsFromUrlAsync(url + "records.txt", CancellationToken.None));
        await serving;
        // After Stop, nothing listens on the port, so the second request fails to connect, which
        // also surfaces as HttpRequestException.
        listener.Stop();

        Assert.Equal(HttpStatusCode.NotFound, notFound.StatusCode);
        await Assert.ThrowsAsync<HttpRequestException>(() => reader.LoadRecordsFromUrlAsync(url + "records.txt", CancellationToken.None));
    }

    [Fact]
    public void Competition_is_rebuilt_from_a_results_list()
    {
        var context = Io.Open();
        var competitionPath = Path.Combine(Io.TempFolder(), "results.zip");
        // The calls of Soubor > Závod z výsledkové listiny: the list is read into an emptied competition, saved and opened.
        context.Clear();
        // Five split fields; only the first holds a time.
        const string Splits = "\"00:30,00\";\"\";\"\";\"\";\"\"";
        // The competition header lines come first, then the result rows, which include a short row
        // and a row for event 999 whose place, lane and heat fields are blank.
        var path = Io.WriteFile("results.csv", "Z-42", "Velká cena", "04.05.2024", "Plzeň", "50", "04.05.2024 12:00", "C", "",
            $"1;\"100V\";1;\"NOVÁK\";\"Jan\";\"2010\";\"M\";\"KPS\";01:02,00;524;1;3;04.05.2024;{Splits};\" \";\" \";\" \";\" \"",
            $"1;\"100V\";0;\"ČERNÁ\";\"Jana\";\"2010\";\"Z\";\"SKB\";99:99,99;0;2;8;04.05.2024;{Splits};\" \";\" \";\" \";\" \"",
            "1;\"100V\";1;\"KRÁTKÝ\";\"Řádek\"",
            $"3;\"4x50V\";1;\"A\";\"\";\"\";\"M\";\"KPS\";02:00,00;0;A;1;05.05.2024;{Splits};\"NOVÁK Jan 2010\";\"MALÝ Adam 2013\";\"KOS Ota 2012\";\"PÁV Jiří 2012\"",
            $"999;\"50 V\"; ;\"NOVÁK\";\"Jan\";\"2010\";\"M\";\"KPS\";00:30,00; ; ; ;05.05.2024;{Splits};\"\";\"\";\"\";\"\"");

        new CompetitionReader(Io.Settings, new LocalizationManager(), context).LoadCompetition(path);
        new CompetitionFileWriter(context).Save(competitionPath);
        new CompetitionFileReader(context, Io.Settings).Load(competitionPath);

        Assert.Equal(("Z-42", "Velká cena", 50, Timing.Automatic), (context.Competition.OnlineId, context.Competition.Title, context.Competition.PoolLength, context.Competition.Timing));
        // One session for each distinct date in the rows.
        Assert.Equal([(1, "04.05."), (2, "05.05.")], context.Sessions.Select(s => (s.SessionNumber, s.Date.ToString("dd.MM."))));
        // Only events 1 and 3 are created; the short row and the event 999 row add no event.
        Assert.Equal([(1, EventType.QualifyIndividual), (3, EventType.QualifyRelay)], context.Events.Select(e => (e.EventNumber, e.EventType)));
        Assert.All(context.Events, e => Assert.Equal(EventStatus.Finished, e.EventStatus));
        // Lane 8 widens the competition's lanes.
        Assert.Equal(8, context.Competition.Lines);
        var novak = context.IndividualEntries.Single(e => e.Competitor.LastName == "Novák");
        // The 62 s final, the 30 s split at 50 m, lane 3 and heat 1 all come from the first result
        // row.
        Assert.Equal((62m, 30m, 3, 1), (novak.FinalTime.Time, novak.SplitTimes[50]!.Time.Time, novak.LineNumber, novak.Heat!.HeatNumber));
        // The row with place 0 and that time is read as disqualified.
        Assert.True(context.IndividualEntries.Single(e => e.Competitor.LastName == "Černá").IsDisqualified);
        var relay = Assert.Single(context.RelayEntries);
        Assert.Equal(["Novák", "MALÝ", "KOS", "PÁV"], relay.Competitors.Select(c => c.LastName));
        // The first relay member is matched to the competitor already created from the individual
        // row instead of being added twice.
        Assert.Same(novak.Competitor, relay.Competitors[0]);
        // Two competitors from individual rows plus three new relay members.
        Assert.Equal(5, context.Competitors.Count);
    }
}
