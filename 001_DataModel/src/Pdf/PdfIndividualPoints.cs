/*
 * Prints an individual points ranking as a single table, one row per result in the order given; no
 * sorting or filtering happens here. The score cell depends on each result's own settings, so the
 * caller decides what the ranking measures.
 */
using DataModel.Pdf.Base;
using iTextSharp.text;
using iTextSharp.text.pdf;

namespace DataModel.Pdf;

/// <summary>
/// Prints the individual points ranking of IndividualPointsManager.
/// </summary>
public class PdfIndividualPoints(List<IndividualPointsResult> results, string title, PageSetting pageSetting,
    bool printClubName) : PdfPrintBase(PaperSizeType.A4, pageSetting)
{
    public List<IndividualPointsResult> Results { get; } = results;
    public string Title { get; } = title;

    protected override void Print(Document document, PdfWriter writer)
    {
        if (!string.IsNullOrEmpty(Title))
            document.AddPageTitle(Title);

        var table = new PdfTable(GetTableColumns()).SetSpacingAfter(5f);

        table.SetHeader(false);

        foreach (var result in Results)
        {
            // Masters points print with two decimals, so 512.3 prints as "512.30". Time sums and
            // other points use their own ToString.
            var competitor = result.Competitor;
            // A times ranking adds up the times; the others the points.
            var points = result.Settings.IndividualPointsType == IndividualPoints.TimesSummary
                ? result.TimeSummary.ToString()
                : result.Settings.IndividualScorePoints == PointsType.Masters
                    ? result.MastersPoints.ToString("0.00")
                    : result.FinaPoints.ToString();

            // The position gets a trailing dot, so 3 prints as "3.". The starts cell counts the
            // result's entries.
            table.AddRow(
            [
                new PdfTextCell($"{result.Position}."),
                new PdfTextCell(competitor.FullName, BaseFonts.TextBoldFont),
                new PdfTextCell(competitor.BirthYear.ToString()),
                new PdfTextCell(competitor.Club.ShortName),
                new PdfTextCell(competitor.Club.Name),
                new PdfTextCell(result.Entries.Count.ToString()),
                new PdfTextCell(points, BaseFonts.TextBoldFont),
            ]);
        }

        document.Add(table);
    }

    /// <summary>
    /// Seven columns match the seven cells per row; only the club-name column has a flag,
    /// printClubName.
    /// </summary>
    private List<PdfColumn> GetTableColumns() =>
    [
        new(Localization.EventEntriesPosition, 0.5f),
        new(Localization.EventEntriesName, 3.0f),
        new(Localization.EventEntriesBirthYear, 0.8f),
        new(Localization.EventEntriesTeam, 1.0f),
        new("Název klubu", 2.5f, printClubName),
        new("Startů", 0.6f),
        new("Body", 1.0f),
    ];
}
