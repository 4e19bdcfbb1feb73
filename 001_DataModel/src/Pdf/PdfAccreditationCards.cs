/*
 * Lays out accreditation cards on A4 in a two-column grid. For each chosen club, in list order,
 * its competitors sorted by full name each get a one-column card table with the competition title,
 * their name, birth year and club, and that card sits in one cell of the grid.
 */
using DataModel.Pdf.Base;
using iTextSharp.text;
using iTextSharp.text.pdf;

namespace DataModel.Pdf;

/// <summary>
/// Prints an accreditation card for each competitor of the chosen clubs, two cards in a row.
/// </summary>
public class PdfAccreditationCards(List<Club> clubs, PageSetting pageSetting, bool printBounds)
    : PdfPrintBase(PaperSizeType.A4, pageSetting)
{
    public List<Club> Clubs { get; } = clubs;

    public override bool IsOnlyMain => true;

    protected override void Print(Document document, PdfWriter writer)
    {
        // With printBounds, each card cell gets a 0.5 border that shows its outline; otherwise the
        // cards have no visible border.
        var border = printBounds ? 0.5f : 0.0f;
        var pageTable = new PdfTable(2);

        foreach (var club in Clubs)
        {
            foreach (var competitor in Context.Competitors.Where(c => c.Club.Id == club.Id).OrderBy(c => c.FullName))
            {
                var card = new PdfTable(1);

                card.AddCell(new PdfTextCell(Competition.Title, BaseFonts.SmallFont).SetBorderWidth(0));
                card.AddCell(new PdfTextCell(competitor.FullName, BaseFonts.PageTitleFont).SetBorderWidth(0));
                card.AddCell(new PdfTextCell(competitor.BirthYear, BaseFonts.TextFont).SetBorderWidth(0));
                card.AddCell(new PdfTextCell(club.FullName, BaseFonts.TextBoldFont).SetBorderWidth(0));

                pageTable.AddCell(new PdfTableCell(card).SetBorderWidth(border).SetPadding(10f));
            }
        }

        // iText does not render an unfinished row, so a lone last card in an odd count would be
        // lost; CompleteRow fills the empty cell so that row prints.
        pageTable.CompleteRow();
        document.Add(pageTable);
    }
}
