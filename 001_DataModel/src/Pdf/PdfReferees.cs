/*
 * Prints the given referees as one table, in list order, with each referee's function, name, club
 * and qualification.
 */
using DataModel.Pdf.Base;
using iTextSharp.text;
using iTextSharp.text.pdf;

namespace DataModel.Pdf;

/// <summary>
/// Prints the list of referees with their functions.
/// </summary>
public class PdfReferees(List<Referee> referees, string title, PageSetting pageSetting, bool printClub,
    bool printQualification) : PdfPrintBase(PaperSizeType.A4, pageSetting)
{
    public List<Referee> Referees { get; } = referees;
    public string Title { get; } = title;

    protected override void Print(Document document, PdfWriter writer)
    {
        if (!string.IsNullOrEmpty(Title))
            document.AddPageTitle(Title);

        var table = new PdfTable(GetTableColumns()).SetSpacingAfter(5f);

        table.SetHeader(false);

        foreach (var referee in Referees)
        {
            // Each row has four cells, one for each column of GetTableColumns, in the same order.
            // Whether the club and qualification columns show depends on printClub and
            // printQualification.
            table.AddRow(
            [
                new PdfTextCell(referee.Function),
                new PdfTextCell(referee.Name, BaseFonts.TextBoldFont),
                new PdfTextCell(referee.Club),
                new PdfTextCell(referee.Qualification),
            ]);
        }

        document.Add(table);
    }

    private List<PdfColumn> GetTableColumns() =>
    [
        new("Funkce", 2.0f),
        new("Jméno", 2.5f),
        new("Klub", 1.5f, printClub),
        new("Kvalifikace", 1.0f, printQualification),
    ];
}
