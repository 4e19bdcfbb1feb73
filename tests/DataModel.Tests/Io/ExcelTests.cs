/*
 * Writes real .xlsx files into temp folders through the spreadsheet exports and reads them back
 * with the Open XML SDK to check cell texts, fonts, alignment, merged ranges and sheet names. Each
 * test opens the shared competition through Io.Open, builds the export's input from that context
 * and awaits the export before reading the file. The private Cells class turns one worksheet into
 * a lookup by cell reference and resolves each cell's style through the workbook stylesheet.
 * Recorder stores each progress report in order, so the club export's sequence of steps can be
 * asserted, and cancellation can be triggered from inside a report.
 */
using DataModel.Data;
using DataModel.Excel;
using DataModel.Localizations;
using DataModel.Services;
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml.Spreadsheet;
using SwimMeetManager.Core.Models.Export;

namespace DataModel.Tests.Io;

public class ExcelTests
{
    [Fact]
    public async Task Club_results_one_sheet_per_club_with_progress()
    {
        var context = Io.Open();
        var manager = new ClubResultsManager(context);
        // Set before GetResults runs on the next line, so the results it builds use the total
        // position.
        manager.SetPositions(FinalPosition.Total);
        // ToList fixes the club results before the export starts, so the export gets a finished
        // list rather than a live query over the context.
        var clubs = context.Clubs.Select(manager.GetResults).ToList();
        var path = Path.Combine(Io.TempFolder(), "clubs.xlsx");
        // SeparatePages gives each club its own sheet, which is why two sheet names are expected
        // below; ExportRelays puts the relay team on the club's last row.
        var configuration = new ExportClubResultsConfiguration { SeparatePages = true, ExportRelays = true, ShowBirthYear = true, ShowPosition = true };
        var progress = new Recorder();

        await new ClubResultsExcelExport(path, new LocalizationManager(), configuration, clubs).ExportAsync(CancellationToken.None, progress);

        // IndeterminateStart carries the club count (2), each club is bracketed by ItemStart and
        // ItemEnd with its 1-based index and short name, and the last report is Cancelled with
        // value 2.
        Assert.Equal([(ExportProgressType.IndeterminateStart, 2, null), (ExportProgressType.ItemStart, 1, "KPS"), (ExportProgressType.ItemEnd, 1, "KPS"),
            (ExportProgressType.ItemStart, 2, "SKB"), (ExportProgressType.ItemEnd, 2, "SKB"), (ExportProgressType.Cancelled, 2, null)], progress.Steps);
        using var file = SpreadsheetDocument.Open(path, false);
        Assert.Equal(["KPS", "SKB"], file.WorkbookPart!.Workbook.Descendants<Sheet>().Select(s => s.Name!.Value));
        // Index 0 is the first Sheet element of the workbook, the first club.
        var kps = Cells.Read(file, 0);
        // The title row is bold at size 14, the header row is bold at 12, and data cells are not
        // bold.
        Assert.Equal(("KPS ()", true, 14), (kps["A1"], kps.Bold("A1"), kps.Size("A1")));
        Assert.Equal(["Jméno", "RN", "Disciplína", "Výsledný čas", "Umístění"], kps.Row(2));
        // Out of competition gets no place.
        Assert.Equal(["Malý Adam", "2013", "1) 100 VZ", "01:00,00", ""], kps.Row(3));
        Assert.Equal(["Novák Jan", "2010", "1) 100 VZ", "01:02,00", "1."], kps.Row(4));
        Assert.Equal((true, 12, false), (kps.Bold("A2"), kps.Size("A2"), kps.Bold("C3")));
        // Rows is the highest row number on the sheet, so this reads the last row, where the relay
        // team ends up.
        Assert.Equal("KPS A", kps.Row(kps.Rows)[0]);
    }

    [Fact]
    public async Task Club_results_stop_before_the_next_club_when_cancelled()
    {
        var context = Io.Open();
        var manager = new ClubResultsManager(context);
        var path = Path.Combine(Io.TempFolder(), "clubs.xlsx");
        using var cancel = new CancellationTokenSource();
        // The callback runs on the exporting thread during Report, so the token is cancelled as
        // soon as the first club finishes and before the second one starts.
        var progress = new Recorder(step => { if (step.ProgressType == ExportProgressType.ItemEnd) cancel.Cancel(); });

        // new() passes a default configuration; only the progress steps and the file's absence are
        // checked here.
        await new ClubResultsExcelExport(path, new LocalizationManager(), new(), context.Clubs.Select(manager.GetResults).ToList()).ExportAsync(cancel.Token, progress);

        // Only one ItemStart and ItemEnd pair appears, so the second club was never started.
        Assert.Equal([ExportProgressType.IndeterminateStart, ExportProgressType.ItemStart, ExportProgressType.ItemEnd, ExportProgressType.Cancelled], progress.Steps.Select(s => s.Type));
        // A cancelled export leaves no file at the target path.
        Assert.False(File.Exists(path));
    }

    [Fact]
    public async Task Start_lists_by_club_and_by_event()
    {
        var context = Io.Open();
        var folder = Io.TempFolder();
        // The club export takes clubs holding events holding entries; here it is one club with one
        // event filled with that club's entries for event 1.
        var kps = new ClubStartListExcelExport.ClubEventEntries(context.Clubs.Find(1)!);
        var evt = new ClubStartListExcelExport.EventEntries(context.Events.Find(1)!);
        evt.Entries.AddRange(context.IndividualEntries.Where(e => e.Event.Id == 1 && e.Competitor.Club.Id == 1));
        kps.EventEntries.Add(evt);
        // Event 2 is left out; each remaining event gets all its entries from GetEntries.
        var events = context.Events.Where(e => e.Id != 2).Select(e => new EventStartListExcelExport.EventEntries(e)).ToList();
        events.ForEach(e => e.Entries.AddRange(e.Event.GetEntries()));
        // The withdrawal happens after the lists were filled, so the withdrawn entry is still
        // among the exported entries.
        context.IndividualEntries.Find(104)!.Withdraw();

        await new ClubStartListExcelExport(Path.Combine(folder, "club.xlsx"), [kps], true, false).ExportAsync(CancellationToken.None, null!);
        await new EventStartListExcelExport(Path.Combine(folder, "event.xlsx"), events, true, true, true, true, true, true, true).ExportAsync(CancellationToken.None, null!);

        using var clubFile = SpreadsheetDocument.Open(Path.Combine(folder, "club.xlsx"), false);
        var club = Cells.Read(clubFile, 0);
        // Club title at size 18, event heading at 16 on row 2, then the entries start on row 3.
        Assert.Equal(("KPS", true, 18), (club["A1"], club.Bold("A1"), club.Size("A1")));
        Assert.Equal(("1) 100 m VZ", 16), (club["A2"], club.Size("A2")));
        Assert.Equal(["Novák Jan", "2010", "01:05,00", "1/3"], club.Row(3));
        using var eventFile = SpreadsheetDocument.Open(Path.Combine(folder, "event.xlsx"), false);
        var list = Cells.Read(eventFile, 0);
        // All events of the event export share one sheet.
        Assert.Equal(["Startovní listina"], eventFile.WorkbookPart!.Workbook.Descendants<Sheet>().Select(s => s.Name!.Value));
        Assert.Equal(["Černá Jana", "2010", "Ž", "Ž10", "SKB", "01:08,00", "-", "N"], list.Row(5));
        // The relay event's table starts on the row after the first table's empty row.
        Assert.Equal(("3) 4x50 m VZ", true), (list["A8"], list.Bold("A8")));
        // The relay row leaves the birth year and category columns empty and shows the team letter
        // where individuals show a dash.
        Assert.Equal(["KPS A", "", "M", "", "KPS", "02:10,00", "A", "1/1"], list.Row(9));
    }

    [Fact]
    public async Task Start_list_shows_an_entry_without_a_heat_as_not_accepted()
    {
        var context = Io.Open();
        // Event 2 has no heats in the shared competition, so its entries have no heat.
        var evt = new EventStartListExcelExport.EventEntries(context.Events.Find(2)!);
        evt.Entries.AddRange(evt.Event.GetEntries());
        var path = Path.Combine(Io.TempFolder(), "event.xlsx");

        await new EventStartListExcelExport(path, [evt], true, true, true, true, true, true, true).ExportAsync(CancellationToken.None, null!);

        using var file = SpreadsheetDocument.Open(path, false);
        // The entry row follows the event heading directly on row 2.
        Assert.Equal(["Novák Jan", "2010", "M", "", "KPS", "01:30,00", "-", "N"], Cells.Read(file, 0).Row(2));
    }

    [Fact]
    public void Entries_summary_has_merged_group_headers_and_a_total_row()
    {
        var context = Io.Open();
        var path = Path.Combine(Io.TempFolder(), "summary.xlsx");

        // Export is synchronous; the calculator derives its counts and fees from the context.
        new EntriesSumaryExport(true, new SummaryCalculator(context)).Export(path);

        using var file = SpreadsheetDocument.Open(path, false);
        var sheet = Cells.Read(file, 0);
        // Four groups of three columns each (men, women, total) start at column B, so their
        // headers are merged B1:D1, E1:G1, H1:J1 and K1:M1.
        Assert.Equal(["B1:D1", "E1:G1", "H1:J1", "K1:M1"], file.WorkbookPart!.WorksheetParts.Single().Worksheet.Descendants<MergeCell>().Select(m => m.Reference!.Value));
        Assert.Equal(("Přihlášení závodníci", HorizontalAlignmentValues.Center), (sheet["B1"], sheet.Align("B1")));
        // Row 2 carries the column names under the merged group headers.
        Assert.Equal(["Klub", "Muži", "Ženy", "Celkem"], sheet.Row(2)[..4]);
        Assert.Equal("Startovné", sheet.Row(2)[^1]);
        // Within each group the third number is the sum of the first two, e.g. 2 + 1 = 3 and 3 + 1
        // = 4; the fee closes the row.
        Assert.Equal(["KPS", "2", "1", "3", "3", "1", "4", "2", "1", "3", "2", "1", "3", "690 Kč"], sheet.Row(4));
        // The club name cell is bold and right-aligned.
        Assert.Equal((true, HorizontalAlignmentValues.Right), (sheet.Bold("A4"), sheet.Align("A4")));
        // Row 6 is the total row, with an empty first cell and the per-column sums over all clubs.
        Assert.Equal(["", "3", "2", "5", "5", "2", "7"], sheet.Row(6)[..7]);
        Assert.Equal("1250 Kč", sheet.Row(6)[^1]);
    }

    /// <summary>
    /// Implements IProgress directly instead of using Progress&lt;T&gt;, so Report runs
    /// synchronously on the exporting thread and steps are recorded in the order they were
    /// reported.
    /// </summary>
    private class Recorder(Action<ExportProgress>? onStep = null) : IProgress<ExportProgress>
    {
        public List<(ExportProgressType Type, int Value, string? Name)> Steps { get; } = [];

        public void Report(ExportProgress value)
        {
            // The step is stored before the callback runs, so a step that triggers cancellation is
            // still recorded.
            Steps.Add((value.ProgressType, value.Value, value.Name));
            onStep?.Invoke(value);
        }
    }

    /// <summary>
    /// Cells of a worksheet with their fonts and alignment, by reference ("A1").
    /// </summary>
    private class Cells
    {
        /// <summary>
        /// Keyed by reference such as "C12"; ToDictionary throws if the sheet has two cells with
        /// the same reference.
        /// </summary>
        private readonly Dictionary<string, DocumentFormat.OpenXml.Spreadsheet.Cell> cells;
        private readonly Stylesheet styles;

        private Cells(WorkbookPart workbook, WorksheetPart part)
        {
            cells = part.Worksheet.Descendants<DocumentFormat.OpenXml.Spreadsheet.Cell>().ToDictionary(c => c.CellReference!.Value!);
            // Styles are workbook-wide, so every sheet resolves its StyleIndex values against this
            // one stylesheet.
            styles = workbook.WorkbookStylesPart!.Stylesheet;
        }

        public static Cells Read(SpreadsheetDocument file, int index)
        {
            var workbook = file.WorkbookPart!;
            // index counts Sheet elements in workbook order; the sheet's Id is a relationship id,
            // which GetPartById resolves to the worksheet part.
            var id = workbook.Workbook.Descendants<Sheet>().ElementAt(index).Id!.Value!;
            return new Cells(workbook, (WorksheetPart)workbook.GetPartById(id));
        }

        /// <summary>
        /// A missing cell reads as empty text. Without a CellValue, as with inline strings,
        /// InnerText gives the text; a shared-string cell would yield its index instead.
        /// </summary>
        public string this[string reference] => cells.TryGetValue(reference, out var cell) ? cell.CellValue?.Text ?? cell.InnerText : string.Empty;

        /// <summary>
        /// Takes everything after the first character as the row number, so it assumes one-letter
        /// columns, e.g. "C12" gives 12.
        /// </summary>
        public int Rows => cells.Keys.Max(k => int.Parse(k[1..]));

        /// <summary>
        /// Texts of the row from column A to its last cell (the writer stops at column Z).
        /// </summary>
        public string[] Row(int row)
        {
            // Matching the exact row text keeps "A1" out of row 12. '@' is the character just
            // before 'A', so an empty row gives a count of 0 and an empty array. With cells A3, B3
            // and E3 the last letter is 'E', and the result has five texts, C3 and D3 empty.
            var last = cells.Keys.Where(k => k[1..] == row.ToString()).Select(k => k[0]).DefaultIfEmpty('@').Max();
            return Enumerable.Range('A', last - 'A' + 1).Select(c => this[$"{(char)c}{row}"]).ToArray();
        }

        /// <summary>
        /// Checks only that the font has a Bold element, not its value.
        /// </summary>
        public bool Bold(string reference) => Font(reference)?.Bold is not null;

        /// <summary>
        /// FontSize is a double; the cast drops any fraction, so 14 reads as 14.
        /// </summary>
        public int? Size(string reference) => (int?)Font(reference)?.FontSize?.Val?.Value;

        public HorizontalAlignmentValues? Align(string reference) => Format(reference)?.Alignment?.Horizontal?.Value;

        /// <summary>
        /// Unlike the indexer, this throws for a reference with no cell. A cell with no StyleIndex
        /// has no format; otherwise the index is a position in CellFormats.
        /// </summary>
        private CellFormat? Format(string reference) => cells[reference].StyleIndex is { } index ? styles.CellFormats!.Elements<CellFormat>().ElementAt((int)index.Value) : null;

        /// <summary>
        /// FontId is likewise a position in the stylesheet's Fonts list.
        /// </summary>
        private DocumentFormat.OpenXml.Spreadsheet.Font? Font(string reference) =>
            Format(reference)?.FontId is { } id ? styles.Fonts!.Elements<DocumentFormat.OpenXml.Spreadsheet.Font>().ElementAt((int)id.Value) : null;
    }
}
