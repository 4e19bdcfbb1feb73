/*
 * Exports the club points of the shared test competition, ranked by position points, to an xlsx
 * file and reads it back with the OpenXml SDK to check the sheet name, header row, leading rows
 * and the order of progress reports. The Export helper builds the whole chain:
 * CompetitionFile.Open gives the context, ClubPointsManager computes the results, and
 * ClubPointsExcelExport writes them. It blocks on ExportAsync, so each test runs synchronously.
 */
using DataModel.Excel;
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml.Spreadsheet;
using SwimMeetManager.Core.Models.Export;

namespace DataModel.Tests;

public class ClubPointsExcelExportTests
{
    /// <summary>
    /// Keeps only the type of each report, in the order Report was called, so a test can compare
    /// the whole sequence at once.
    /// </summary>
    private sealed class ListProgress : IProgress<ExportProgress>
    {
        public List<ExportProgressType> Reports { get; } = [];

        public void Report(ExportProgress value) => Reports.Add(value.ProgressType);
    }

    private static (string Path, ListProgress Progress) Export(CancellationToken token)
    {
        var context = CompetitionFile.Open();
        var results = new ClubPointsManager(context, new ResultsManager(context)).GetResults(new PointsClubSettings { PointsType = PointsType.Position });
        var configuration = new ExportClubPointsConfiguration { ShowClubName = true, ShowPositionPoints = true, ShowEntryCount = true, ShowCompetitorsCount = true };
        // Each call writes into a fresh temp folder, so the cancelled test can check that no file
        // appears there.
        var path = Path.Combine(Directory.CreateTempSubdirectory("club-points").FullName, "points.xlsx");
        var progress = new ListProgress();
        new ClubPointsExcelExport(path, configuration, [new ClubPointsTable("Celkem", results)]).ExportAsync(token, progress).GetAwaiter().GetResult();
        return (path, progress);
    }

    [Fact]
    public void Club_points_table_to_a_sheet_with_the_chosen_columns()
    {
        var (path, progress) = Export(CancellationToken.None);

        using var document = SpreadsheetDocument.Open(path, false);
        Assert.Equal("Celkem", document.WorkbookPart!.Workbook.Descendants<Sheet>().Single().Name!.Value);
        // Maps cell references such as "B3" to their text. A cell without a value would throw
        // here.
        var cells = document.WorkbookPart.WorksheetParts.Single().Worksheet.Descendants<Cell>()
            .ToDictionary(c => c.CellReference!.Value!, c => c.CellValue!.Text);
        Assert.Equal(["Poř.", "Klub", "Název klubu", "Body za umístění", "Počet startů", "Počet závodníků"],
            new[] { "A2", "B2", "C2", "D2", "E2", "F2" }.Select(x => cells[x]));
        // KPS: 40 position points (see PointsTests) from two individual swims and a relay.
        Assert.Equal(["1.", "KPS", "40"], new[] { "A3", "B3", "D3" }.Select(x => cells[x]));
        // SKB's 26 is 10 for a first place plus 16 for second place in the relay, from
        // CompetitionFile's PositionPoints table. Petr ties Jan at 01:02,00, and SKB's relay at
        // 02:05,00 is behind KPS's at 02:00,00.
        Assert.Equal(["2.", "SKB", "26"], new[] { "A4", "B4", "D4" }.Select(x => cells[x]));
        // No seventh column, so exactly the six enabled columns were written.
        Assert.False(cells.ContainsKey("G2"));
        Assert.Equal([ExportProgressType.IndeterminateStart, ExportProgressType.ItemStart, ExportProgressType.ItemEnd, ExportProgressType.Cancelled], progress.Reports);
    }

    [Fact]
    public void A_cancelled_export_writes_no_file_and_still_reports_its_end()
    {
        // The token is cancelled before the export begins.
        var (path, progress) = Export(new CancellationToken(true));

        Assert.False(File.Exists(path));
        Assert.Equal(ExportProgressType.ProgressFinished, progress.Reports.Last());
    }
}
