/*
 * Prints every club, ordered by short name, as a single-cell row whose text GetClubText builds
 * from the chosen details. When oneColumn is set the table is added normally; otherwise
 * RenderColumns lays it out below the title offset.
 */
using DataModel.Extensions;
using DataModel.Pdf.Base;
using iTextSharp.text;
using iTextSharp.text.pdf;

namespace DataModel.Pdf;

/// <summary>
/// Prints the list of all clubs with the chosen details, in one column or in two.
/// </summary>
public class PdfClubs(string title, PageSetting pageSetting, bool oneColumn, bool printShortName, bool printName,
    bool printCountry, bool printAddress, bool printContact, bool printEmail, bool printPhone, bool printWebUrl,
    bool printRegion) : PdfPrintBase(PaperSizeType.A4, pageSetting)
{
    public string Title { get; } = title;

    protected override void Print(Document document, PdfWriter writer)
    {
        // Without a title the columns start 5 points down; with a title, the offset returned by
        // AddPageTitle is used.
        var titleOffset = string.IsNullOrEmpty(Title) ? 5f : document.AddPageTitle(Title);
        var table = new PdfTable(1).SetSpacingAfter(5f);

        foreach (var club in Context.Clubs.OrderByShortName())
            table.AddCell(new PdfTextCell(GetClubText(club)).SetPaddingBottom(4f));

        if (oneColumn)
            document.Add(table);
        else
            document.RenderColumns(table, writer.DirectContent, titleOffset, false);
    }

    /// <summary>
    /// The chosen details of one club, each on its own line.
    /// </summary>
    private string GetClubText(Club club)
    {
        var lines = new List<string>();

        // Short name and name are joined by " - " only when both are printed and non-empty. "ABC"
        // and "Aqua" give "ABC - Aqua"; either one alone gives just that value.
        var name = string.Join(" - ", new[] { printShortName ? club.ShortName : null, printName ? club.Name : null }
            .Where(x => !string.IsNullOrEmpty(x)));

        lines.Add(name);

        if (printCountry) lines.Add(club.Country);
        if (printRegion) lines.Add(club.Region);
        if (printAddress) lines.Add(club.Address);
        if (printContact) lines.Add(club.Contact);
        if (printPhone) lines.Add(club.Phone);
        if (printEmail) lines.Add(club.Email);
        if (printWebUrl) lines.Add(club.WebUrl);

        // Empty details are dropped, so a missing value leaves no blank line; this also drops the
        // name line when both of its parts are empty.
        return string.Join("\n", lines.Where(x => !string.IsNullOrEmpty(x)));
    }
}
