using DataModel.Pdf.Base;
using iTextSharp.text;
using iTextSharp.text.pdf;

namespace DataModel.Pdf;

/// <summary>
/// Prints how many of the first placesCount places each club won in the results of the finished
/// events, ordered by first places, then second places and so on.
/// </summary>
public class PdfPlacedSummary(string title, PageSetting pageSetting, int placesCount)
    : PdfPrintBase(PaperSizeType.A4, pageSetting)
{
    public string Title { get; } = title;

    protected override void Print(Document document, PdfWriter writer)
    {
        if (!string.IsNullOrEmpty(Title))
            document.AddPageTitle(Title);

        var manager = new ResultsManager(Context);
        var places = Context.Events
            .Where(e => e.EventStatus == EventStatus.Finished)
            .SelectMany(e => manager.GetResults(e).Groups)
            .SelectMany(g => g.Results)
            .Where(r => r.Position is > 0 && r.Position <= placesCount)
            .GroupBy(r => r.Entry.Club.Id)
            .Select(g => (Club: g.First().Entry.Club, Counts: Enumerable.Range(1, placesCount).Select(p => g.Count(r => r.Position == p)).ToArray()))
            .ToList();

        // The club with more first places comes first; a tie goes to the second places, and so on.
        places.Sort((x, y) => y.Counts.Zip(x.Counts, (a, b) => a.CompareTo(b)).FirstOrDefault(c => c != 0));

        var columns = new List<PdfColumn> { new(Localization.EventEntriesTeam, 3.0f) };

        columns.AddRange(Enumerable.Range(1, placesCount).Select(p => new PdfColumn($"{p}.", 0.6f)));

        var table = new PdfTable(columns).SetSpacingAfter(5f);

        table.SetHeader(false);

        foreach (var (club, counts) in places)
        {
            var row = new PdfRow { new PdfTextCell(club.FullName, BaseFonts.TextBoldFont) };

            row.AddRange(counts.Select(c => new PdfTextCell(c)));
            table.AddRow(row);
        }

        document.Add(table);
    }
}
