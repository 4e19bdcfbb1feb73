/*
 * Prints one table per summary from SummaryCalculator.Calculate, with a row per club summary and
 * then a bold "Celkem" row from the total summary. A summary without a category is titled "Všechny
 * kategorie", and a club summary without a club gets an empty name. The fee column is hidden
 * unless printClubFee is set.
 */
using DataModel.Data;
using DataModel.Services;
using DataModel.Pdf.Base;
using iTextSharp.text;
using iTextSharp.text.pdf;

namespace DataModel.Pdf;

/// <summary>
/// Prints the counts of competitors and entries of each club (SummaryCalculator): all categories
/// first, then each chosen category.
/// </summary>
public class PdfCounts(List<Category> categories, string title, PageSetting pageSetting, bool separatePages,
    bool printClubFee) : PdfPrintBase(PaperSizeType.A4, pageSetting)
{
    public List<Category> Categories { get; } = categories;
    public string Title { get; } = title;

    protected override void Print(Document document, PdfWriter writer)
    {
        if (!string.IsNullOrEmpty(Title))
            document.AddPageTitle(Title);

        var summaries = new SummaryCalculator(Context).Calculate(Categories);

        for (var i = 0; i < summaries.Count; i++)
        {
            var table = new PdfTable(GetTableColumns()).SetSpacingAfter(5f);

            table.SetTitle(summaries[i].Category?.Name ?? "Všechny kategorie");
            table.SetHeader(false);

            foreach (var summary in summaries[i].Summaries)
                table.AddRow(GetRow(summary.Club?.ShortName ?? string.Empty, summary, BaseFonts.TextFont));

            table.AddRow(GetRow("Celkem", summaries[i].TotalSummary, BaseFonts.TextBoldFont));

            document.Add(table);

            // Page breaks fall only between summaries, never after the last one.
            if (separatePages && i + 1 < summaries.Count)
                document.NewPage();
        }
    }

    /// <summary>
    /// The name cell is always bold while the count cells use the given font, so only the total row
    /// is bold throughout. The counts print through the string form that PdfTextCell takes from any
    /// value.
    /// </summary>
    private static PdfRow GetRow(string name, ClubSummary summary, Font font) =>
    [
        new PdfTextCell(name, BaseFonts.TextBoldFont),
        new PdfTextCell(summary.MaleCompetitors, font),
        new PdfTextCell(summary.FemaleCompetitors, font),
        new PdfTextCell(summary.TotalCompetitors, font),
        new PdfTextCell(summary.MaleEntries, font),
        new PdfTextCell(summary.FemaleEntries, font),
        new PdfTextCell(summary.TotalEntries, font),
        new PdfTextCell(summary.TotalFee, font),
    ];

    /// <summary>
    /// Eight columns that match the eight cells of GetRow, in order.
    /// </summary>
    private List<PdfColumn> GetTableColumns() =>
    [
        new(Localization.EventEntriesTeam, 1.5f),
        new("Muži", 0.8f),
        new("Ženy", 0.8f),
        new("Závodníků", 0.8f),
        new("Starty muži", 0.8f),
        new("Starty ženy", 0.8f),
        new("Startů", 0.8f),
        new("Startovné", 0.8f, printClubFee),
    ];
}
