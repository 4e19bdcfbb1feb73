using System.Text;
using DataModel.Services;
using DataModel.Stream.Export;
using ResultsSystem;
using SwimMeetManager.Core;
using SwimMeetManager.Core.Services;

namespace DataModel.Tests.Io;

public class ResultsSystemTests
{
    [Fact]
    public async Task Results_go_to_a_file_and_to_the_results_system()
    {
        var context = Io.Open();
        var data = Io.TempFolder();
        File.WriteAllText(Path.Combine(data, ResultsSystemApp.CompetitionsFile), "{\"Z-42\": \"tajne\"}");
        await using var server = ResultsSystemApp.Create(data, "http://127.0.0.1:0");
        await server.StartAsync();
        var dialogs = new RecordingDialogs();
        var logger = new RecordingLogger();
        Repository.Register<IExportResultsClient>(new ExportResultsClient(server.Urls.Single()));
        Repository.Register<IDialogService>(dialogs);
        Repository.Register<IServiceLogger>(logger);
        var encoding = Encoding.GetEncoding(1250);
        var path = Path.Combine(Io.TempFolder(), "results.txt");

        new ISExporter("Z-42", "tajne").ExportResults(path, null!, encoding);
        await new ISExporter("Z-42", "tajne").TestConnection();
        Assert.True(await new ISExporter("Z-42", "tajne").ExportToIS(null!, encoding));
        await new ISExporter("Z-42", "tajne").TestConnection();
        Assert.False(await new ISExporter("Z-42", "spatne").ExportToIS(null!, encoding));
        Assert.False(await new ISExporter("Z-99", "tajne").ExportToIS(null!, encoding));

        var lines = File.ReadAllLines(path, encoding);
        Assert.Equal(["Z-42", "Velká cena", "04.05.2024", "Plzeň", "25"], lines[..5]);
        Assert.Equal(["C", "PLM50"], lines[6..8]);
        Assert.All(lines[8..19], l => Assert.Equal("", l));
        // By final time: Adam (out of competition, 01:00,00) comes first, Jan second.
        Assert.StartsWith("1;\"100V\";2;\"100\";\"NOVÁK\";\"Jan\";\"2010\";\"M\";\"KPS\";\"CZE\";\"01:02,00\";524;1;3;04.05.2024;\"00:30,00\";\"\";", lines[20]);
        var uploaded = File.ReadAllBytes(Path.Combine(data, "Z-42", ResultsSystemApp.ResultsFile));
        Assert.Equal(lines[19..], encoding.GetString(uploaded).Split(Environment.NewLine)[19..^1]);
        Assert.Equal("windows-1250", File.ReadAllText(Path.Combine(data, "Z-42", ResultsSystemApp.CharsetFile)));
        Assert.Equal("info: K závodu zatím nebyly nahrány výsledky.", dialogs.Messages[0]);
        Assert.StartsWith("info: Datum nahrání výsledků k závodu: " + DateTime.Now.ToString("dd.MM.yyyy"), dialogs.Messages[1]);
        Assert.Equal(["error: Token závodu Z-42 není platný.", "error: Závod s ID Z-99 neexistuje."], dialogs.Messages[2..]);
        Assert.Empty(logger.Errors);
    }

    [Fact]
    public async Task Results_file_ranks_ties_and_keeps_ranks_when_clubs_are_left_out()
    {
        var context = Io.Open();
        var dialogs = new RecordingDialogs();
        Repository.Register<IExportResultsClient>(new ExportResultsClient($"http://127.0.0.1:{Io.FreePort()}"));
        Repository.Register<IDialogService>(dialogs);
        Repository.Register<IServiceLogger>(new RecordingLogger());
        var path = Path.Combine(Io.TempFolder(), "results.txt");

        new ISExporter("Z-42", "tajne").ExportResults(path, [context.Clubs.Find(2)!], Encoding.UTF8);

        var rows = File.ReadAllLines(path)[19..].Select(l => l.Split(';')).ToList();
        // SKB only: Petr shares second place with Jan (Adam of KPS swam 01:00,00 out of competition, the export ranks
        // him too); Jana is disqualified (place 0, no points, 99:99,99); the relay is second.
        Assert.Equal([("2", "\"DVOŘÁK\"", "\"01:02,00\""), ("0", "\"ČERNÁ\"", "\"99:99,99\""), ("2", "\"A\"", "\"02:05,00\"")], rows.Select(r => (r[2], r[4], r[10])));
        Assert.Equal("0", rows[1][11]);
        // A woman is "Z", the letter the import and deregistration readers take as female.
        Assert.Equal("\"Z\"", rows[1][7]);
        // A relay row has 29 split columns and four legs of four columns, the first leg named.
        Assert.Equal(15 + 29 + 16 + 1, rows[2].Length);
        Assert.Equal(["\"Dvořák\"", "\"Petr\"", "\"2011\"", "\"M\""], rows[2][44..48]);
        // No results system listening: the user is told, nothing is logged as unexpected.
        Assert.False(await new ISExporter("Z-42", "tajne").ExportToIS(null!, Encoding.UTF8));
        Assert.StartsWith("error: Nepodařilo se spojit se systémem výsledků", Assert.Single(dialogs.Messages));
    }
}
