/*
 * Prints one table per chosen club that lists its competitors of the given gender by full name,
 * with birth year and registration. Each table gets a club-name title row and a header row that is
 * not repeated on later pages, and is then added to the document.
 */
using DataModel.Pdf.Base;
using iTextSharp.text;
using iTextSharp.text.pdf;

namespace DataModel.Pdf;

/// <summary>
/// Prints the competitors of the chosen clubs, one table per club, offsetTop points below the
/// previous content.
/// </summary>
public class PdfClubCompetitors(List<Club> clubs, PageSetting pageSetting, Gender gender, int offsetTop)
    : PdfPrintBase(PaperSizeType.A4, pageSetting)
{
    public List<Club> Clubs { get; } = clubs;

    protected override void Print(Document document, PdfWriter writer)
    {
        foreach (var club in Clubs)
        {
            var table = new PdfTable(GetTableColumns()).SetSpacingAfter(5f);

            // SpacingBefore is set on every club's table, so offsetTop points separate each table
            // from the content above it, not only the first one.
            table.SpacingBefore = offsetTop;
            table.SetTitle(club.FullName);
            table.SetHeader(false);

            // Mix lists the competitors of both genders.
            var competitors = Context.Competitors
                .Where(c => c.Club.Id == club.Id && (gender == Gender.Mix || c.Gender == gender))
                .OrderBy(c => c.FullName);

            foreach (var competitor in competitors)
            {
                // The three cells follow the order of GetTableColumns, so a change of order there
                // must be matched here.
                table.AddRow(
                [
                    new PdfTextCell(competitor.FullName, BaseFonts.TextBoldFont),
                    new PdfTextCell(competitor.BirthYear),
                    new PdfTextCell(competitor.RegistrationId),
                ]);
            }

            document.Add(table);
        }
    }

    private List<PdfColumn> GetTableColumns() =>
    [
        new(Localization.EventEntriesName, 3.0f),
        new(Localization.EventEntriesBirthYear, 1.0f),
        new("Registrace", 1.0f),
    ];
}
