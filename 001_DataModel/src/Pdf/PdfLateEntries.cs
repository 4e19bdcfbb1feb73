/*
 * Prints every late entry of the competition, individual and relay alike, in one table sorted by
 * event order and then by entry name. The entries are read straight from Context rather than from
 * a list passed in.
 */
using DataModel.Pdf.Base;
using iTextSharp.text;
using iTextSharp.text.pdf;

namespace DataModel.Pdf;

/// <summary>
/// Prints the late entries (entered after the deadline), event by event.
/// </summary>
public class PdfLateEntries(string title, PageSetting pageSetting, bool printBirthYear, bool printEntryTime)
    : PdfPrintBase(PaperSizeType.A4, pageSetting)
{
    public string Title { get; } = title;

    protected override void Print(Document document, PdfWriter writer)
    {
        if (!string.IsNullOrEmpty(Title))
            document.AddPageTitle(Title);

        var table = new PdfTable(GetTableColumns()).SetSpacingAfter(5f);

        table.SetHeader(false);

        // The cast to EntryBase gives both entry lists one element type so that Concat can join
        // them. Only the LateEntry flag filters; acceptance is not checked.
        var entries = Context.IndividualEntries.Cast<EntryBase>()
            .Concat(Context.RelayEntries)
            .Where(e => e.LateEntry)
            .OrderBy(e => e.Event.Order)
            .ThenBy(e => e.EntryName);

        foreach (var entry in entries)
        {
            // Only individual entries have a birth year to print; every other entry gets an empty
            // cell.
            var birthYear = entry is EntryIndividual individual ? individual.Competitor.BirthYear.ToString() : string.Empty;

            table.AddRow(
            [
                new PdfTextCell(entry.Event.ToString()),
                new PdfTextCell(entry.EntryName, BaseFonts.TextBoldFont),
                new PdfTextCell(birthYear),
                new PdfTextCell(entry.Club.ShortName),
                new PdfTextCell(entry.EntryTime.ToString()),
            ]);
        }

        document.Add(table);
    }

    /// <summary>
    /// Five columns match the five cells per row. Birth year and entry time depend on the
    /// constructor flags.
    /// </summary>
    private List<PdfColumn> GetTableColumns() =>
    [
        new("Disciplína", 2.0f),
        new(Localization.EventEntriesName, 2.5f),
        new(Localization.EventEntriesBirthYear, 0.8f, printBirthYear),
        new(Localization.EventEntriesTeam, 1.0f),
        new(Localization.EventEntriesTime, 1.0f, printEntryTime),
    ];
}
