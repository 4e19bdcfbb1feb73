/*
 * Prints one letter per club, in Clubs order: the name, the address and the shared Text, then a
 * table of that club's accepted individual entries read from Context. Clubs are matched by Id, not
 * by object. Entries are ordered by competitor name and then by event order, so each competitor's
 * starts sit together.
 */
using DataModel.Pdf.Base;
using iTextSharp.text;
using iTextSharp.text.pdf;

namespace DataModel.Pdf;

/// <summary>
/// Prints a letter to each chosen club, one page each: the club, the letter's text and the club's
/// competitors with their starts.
/// </summary>
public class PdfParticipantLetters(List<Club> clubs, string text, PageSetting pageSetting, bool printHeat)
    : PdfPrintBase(PaperSizeType.A4, pageSetting)
{
    public List<Club> Clubs { get; } = clubs;
    public string Text { get; } = text;

    protected override void Print(Document document, PdfWriter writer)
    {
        for (var i = 0; i < Clubs.Count; i++)
        {
            var club = Clubs[i];

            document.Add(new PdfParagraph(club.FullName, BaseFonts.TextBoldFont).SetSpacingAfter(2f));
            document.Add(new PdfParagraph(club.Address, BaseFonts.TextFont).SetSpacingAfter(15f));
            // A null Text prints as an empty paragraph, which keeps the spacing the same.
            document.Add(new PdfParagraph(Text ?? string.Empty, BaseFonts.TextFont).SetSpacingAfter(10f));

            var table = new PdfTable(GetTableColumns()).SetSpacingAfter(5f);

            table.SetHeader(false);

            var entries = Context.IndividualEntries
                .Where(e => e.Competitor.Club.Id == club.Id && e.IsAccepted)
                .OrderBy(e => e.Competitor.FullName)
                .ThenBy(e => e.Event.Order);

            foreach (var entry in entries)
            {
                // Heat and lane print as "heat/lane", for example "1/4". The cell is empty when
                // the entry has no heat.
                var heat = entry.Heat is null ? string.Empty : $"{entry.Heat.HeatNumberText}/{entry.LineNumber}";

                table.AddRow(
                [
                    new PdfTextCell(entry.Competitor.FullName, BaseFonts.TextBoldFont),
                    new PdfTextCell(entry.Event.ToString()),
                    new PdfTextCell(entry.EntryTime.ToString()),
                    new PdfTextCell(heat),
                ]);
            }

            document.Add(table);

            // A new page starts only between clubs, so the last letter has no trailing break. A
            // club with no matching entries still gets its heading and an empty table.
            if (i + 1 < Clubs.Count)
                document.NewPage();
        }
    }

    private List<PdfColumn> GetTableColumns() =>
    [
        new(Localization.EventEntriesName, 2.5f),
        new("Disciplína", 2.5f),
        new(Localization.EventEntriesTime, 1.0f),
        new(Localization.EventEntriesHeatLane, 0.8f, printHeat),
    ];
}
