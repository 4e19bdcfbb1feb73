/*
 * Prints a page title when one is given, then one table per club points ranking, listing the clubs
 * in the order ClubPointsManager.GetResults returns them. GetRow turns a club's result into its
 * position, names, points totals, start count, number of distinct scoring competitors and their
 * average age. Columns turned off by the flags are hidden. Pages break between rankings when
 * separatePages is set.
 */
using DataModel.Pdf.Base;
using iTextSharp.text;
using iTextSharp.text.pdf;

namespace DataModel.Pdf;

/// <summary>
/// Prints the club points rankings: for each ranking the clubs in order with the chosen totals.
/// </summary>
public class PdfClubPoints(List<PointsClubSettings> rankings, string title, PageSetting pageSetting, bool separatePages,
    bool printClubName, bool printFinaPoints, bool printPositionPoints, bool printEntryCount,
    bool printCompetitorsCount, bool printAverageAge) : PdfPrintBase(PaperSizeType.A4, pageSetting)
{
    public List<PointsClubSettings> Rankings { get; } = rankings;
    public string Title { get; } = title;

    protected override void Print(Document document, PdfWriter writer)
    {
        if (!string.IsNullOrEmpty(Title))
            document.AddPageTitle(Title);

        // One manager serves every ranking; it is built on a ResultsManager over the same Context.
        var manager = new ClubPointsManager(Context, new ResultsManager(Context));

        for (var i = 0; i < Rankings.Count; i++)
        {
            var table = new PdfTable(GetTableColumns()).SetSpacingAfter(5f);

            table.SetTitle(Rankings[i].Name);
            table.SetHeader(false);

            foreach (var result in manager.GetResults(Rankings[i]))
                table.AddRow(GetRow(result));

            document.Add(table);

            if (separatePages && i + 1 < Rankings.Count)
                document.NewPage();
        }
    }

    /// <summary>
    /// Starts and competitors are counted differently: a swimmer with two individual starts and one
    /// relay adds three starts but only one competitor, because DistinctBy on Id merges the
    /// repeats.
    /// </summary>
    private static PdfRow GetRow(ClubPointsResult result)
    {
        // The competitors who scored: the swimmers of the individual entries and the relays' members.
        var competitors = result.Entries
            .SelectMany(e => e is EntryRelay relay ? relay.Competitors : [((EntryIndividual)e).Competitor])
            .DistinctBy(c => c.Id)
            .ToList();
        // Average throws on an empty sequence, so a club with no competitors gets an empty cell
        // instead. For example, ages 20, 21 and 25 give "22.0", written with the current culture's
        // decimal separator.
        var averageAge = competitors.Count > 0 ? competitors.Average(c => c.Age).ToString("0.0") : string.Empty;

        return
        [
            new PdfTextCell($"{result.Position}."),
            new PdfTextCell(result.Club.ShortName, BaseFonts.TextBoldFont),
            new PdfTextCell(result.Club.Name),
            new PdfTextCell(result.FinaPoints.ToString(), BaseFonts.TextBoldFont),
            new PdfTextCell(result.PositionPoints.ToString(), BaseFonts.TextBoldFont),
            new PdfTextCell(result.Entries.Count.ToString()),
            new PdfTextCell(competitors.Count.ToString()),
            new PdfTextCell(averageAge),
        ];
    }

    private List<PdfColumn> GetTableColumns() =>
    [
        new(Localization.EventEntriesPosition, 0.5f),
        new(Localization.EventEntriesTeam, 1.0f),
        new("Název", 3.0f, printClubName),
        new("Body", 0.8f, printFinaPoints),
        new("Body za umístění", 0.8f, printPositionPoints),
        new("Startů", 0.6f, printEntryCount),
        new("Závodníků", 0.8f, printCompetitorsCount),
        new("Průměrný věk", 0.8f, printAverageAge),
    ];
}
