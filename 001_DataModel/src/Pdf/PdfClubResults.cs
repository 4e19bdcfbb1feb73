/*
 * Prints one table per chosen club from ClubResultsManager.GetResults. Each competitor gets a bold
 * name row followed by one row per result. When printRelays is set and the club has relay results,
 * a "Štafety" row and the relay rows follow. GetRow formats each result and uses GetPercentage and
 * GetSplits for optional columns that the print flags show or hide. A page break follows each club
 * except the last when separatePages is set.
 */
using DataModel.Pdf.Base;
using iTextSharp.text;
using iTextSharp.text.pdf;

namespace DataModel.Pdf;

/// <summary>
/// Prints the results of the chosen clubs: each competitor with the finished starts, then the
/// club's relays. The placings are the ones ClubResultsManager.SetPositions left on the entries.
/// </summary>
public class PdfClubResults(List<Club> clubs, PageSetting pageSetting, bool separatePages, bool printRelays,
    bool printBirthYear, bool printEntryTime, bool printFinaPoints, bool printMastersPoints, bool printPercentage,
    bool printPosition, bool printSplits, int splitsDistance) : PdfPrintBase(PaperSizeType.A4, pageSetting)
{
    public List<Club> Clubs { get; } = clubs;

    protected override void Print(Document document, PdfWriter writer)
    {
        var manager = new ClubResultsManager(Context);

        for (var i = 0; i < Clubs.Count; i++)
        {
            var results = manager.GetResults(Clubs[i]);
            var table = new PdfTable(GetTableColumns()).SetSpacingAfter(5f);

            table.SetTitle(Clubs[i].FullName);
            table.SetHeader(false);

            foreach (var competitor in results.CompetitorResults)
            {
                var name = printBirthYear
                    ? $"{competitor.Competitor.FullName} ({competitor.Competitor.BirthYear})"
                    : competitor.Competitor.FullName;

                // The name row spans only the visible columns, because ColumnsCount leaves out
                // hidden ones.
                table.AddCell(new PdfTextCell(name, BaseFonts.TextBoldFont).SetColspan(table.ColumnsCount));

                foreach (var result in competitor.Results)
                    table.AddRow(GetRow(result));
            }

            // The relay heading is skipped when the club has no relay results, so no empty section
            // appears.
            if (printRelays && results.RelayResults.Count > 0)
            {
                table.AddCell(new PdfTextCell("Štafety", BaseFonts.TextBoldFont).SetColspan(table.ColumnsCount));

                foreach (var result in results.RelayResults)
                    table.AddRow(GetRow(result));
            }

            document.Add(table);

            if (separatePages && i + 1 < Clubs.Count)
                document.NewPage();
        }
    }

    private PdfRow GetRow(EntryResult result)
    {
        var entry = result.Entry;
        // Relays are named by their event and relay name, individual starts by the event alone.
        var name = entry is EntryRelay ? $"{entry.Event} - {entry.EntryName}" : entry.Event.ToString();
        // Trim removes the trailing space left when the rule text is empty, so such an entry shows
        // just "DSQ".
        var time = entry.IsDisqualified ? $"DSQ {entry.DisqualificationRule}".Trim() : entry.FinalTime.ToString();

        // Eight cells in the order of GetTableColumns. A disqualified entry gets no percentage and
        // no points, and an entry time of zero leaves its cell empty.
        return
        [
            new PdfTextCell(name),
            new PdfTextCell(entry.EntryTime.Time > 0 ? entry.EntryTime.ToString() : string.Empty),
            new PdfTextCell(time, BaseFonts.TextBoldFont),
            new PdfTextCell(GetPercentage(entry)),
            new PdfTextCell(result.PositionText),
            new PdfTextCell(entry.IsDisqualified ? string.Empty : entry.Points.ToString()),
            new PdfTextCell(entry.MastersPointsValue),
            new PdfTextCell(GetSplits(entry), BaseFonts.SmallFont),
        ];
    }

    /// <summary>
    /// The final time as a percentage of the entry time; empty without both times.
    /// </summary>
    private static string GetPercentage(EntryBase entry) =>
        entry.EntryTime.Time > 0 && entry.FinalTime.Time > 0 && !entry.IsDisqualified
            ? $"{entry.FinalTime.Time / entry.EntryTime.Time * 100:0.00} %"
            : string.Empty;

    /// <summary>
    /// The split times at every splitsDistance metres, e.g. "50 m 00:30,00".
    /// </summary>
    private string GetSplits(EntryBase entry)
    {
        // A zero or negative distance gives no splits and keeps zero out of the modulo below.
        if (splitsDistance <= 0)
            return string.Empty;

        // Only splits whose distance is a multiple of splitsDistance remain. With 50, splits at
        // 25, 50, 75 and 100 m keep 50 and 100, joined by two spaces.
        return string.Join("  ", entry.SplitTimes
            .Where(s => s.Distance % splitsDistance == 0)
            .Select(s => $"{s.Distance} m {s.Time}"));
    }

    private List<PdfColumn> GetTableColumns() =>
    [
        new("Disciplína", 2.5f),
        new(Localization.EventEntriesTime, 1.0f, printEntryTime),
        new("Čas", 1.0f),
        new("%", 0.8f, printPercentage),
        new(Localization.EventEntriesPosition, 0.5f, printPosition),
        new("Body", 0.6f, printFinaPoints),
        new("Masters", 0.7f, printMastersPoints),
        new("Mezičasy", 2.5f, printSplits),
    ];
}
