/*
 * Exports the results of event 1, with the heat, points, class and disqualification columns
 * switched on, to an xlsx file and reads it back with the Open XML SDK to check the sheet name,
 * the header row and the data rows. Each row is flattened to its cell texts joined by '|', so a
 * cell that is empty or missing shows as nothing between two bars.
 */
using DataModel.Configuration;
using DataModel.Excel;
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml.Spreadsheet;

namespace DataModel.Tests;

public class EventResultsExcelExportTests
{
    [Fact]
    public void Event_results_to_a_sheet_with_heat_points_class_and_disqualification()
    {
        var context = CompetitionFile.Open();
        var results = new ResultsManager(context).GetResults(context.Events.Single(e => e.EventNumber == 1), ResultsGroup.All);
        var settings = new EventPrintResultsSettings { PrintHeat = true, PrintFinaPoints = true, PrintResultClass = true, PrintDisqualification = true };
        // Thresholds in points: 524 is at least 500 and gets class I, 485 is below 500 but at
        // least 400 and gets class II.
        var app = new AppSettings { ResultClass1Limit = 500, ResultClass1Name = "I", ResultClass2Limit = 400, ResultClass2Name = "II" };
        var path = Path.Combine(Directory.CreateTempSubdirectory("event-results").FullName, "results.xlsx");

        // GetAwaiter().GetResult() blocks the synchronous test until the file is fully written and
        // can be opened.
        new EventResultsExcelExport(path, [new EventResultsTable(results, settings)], false, app).ExportAsync(CancellationToken.None, null).GetAwaiter().GetResult();

        using var document = SpreadsheetDocument.Open(path, false);
        // The workbook has exactly one sheet, named after the event's number and name.
        Assert.Equal("1. 100 m VZ", document.WorkbookPart!.Workbook.Descendants<Sheet>().Single().Name!.Value);
        var rows = document.WorkbookPart.WorksheetParts.Single().Worksheet.Descendants<Row>()
            .Select(r => string.Join("|", r.Descendants<Cell>().Select(c => c.CellValue?.Text)))
            .ToList();
        Assert.Contains("Poř.|Rozpl./dráha|Jméno|Oddíl|Čas|Body FINA|VT|Diskvalifikace", rows);
        // 1000 * (50 / 62)^3 = 524 points reach class I, Eva's 485 class II.
        Assert.Contains("1.|1/3|Novák Jan|KPS|01:02,00|524|I|", rows);
        Assert.Contains("3.|2/3|Svobodová Eva|KPS|01:10,00|485|II|", rows);
        // The disqualified row is matched only on name, club and DSQ plus the rule in its last
        // column, leaving rank and points unchecked.
        Assert.Contains(rows, r => r.Contains("Černá Jana|SKB|DSQ") && r.EndsWith("|SW 5.1"));
    }
}
