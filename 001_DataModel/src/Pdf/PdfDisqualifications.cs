/*
 * Prints one table per chosen event that has at least one disqualified entry. Each such entry is
 * listed with its heat and lane, name, birth year for individuals, club, rule and reason. When
 * separatePages is set, page breaks count only these events, so none follows the last table.
 */
using DataModel.Pdf.Base;
using iTextSharp.text;
using iTextSharp.text.pdf;

namespace DataModel.Pdf;

/// <summary>
/// Prints the disqualified entries of the chosen events with the rule and the reason.
/// </summary>
public class PdfDisqualifications(List<Event> events, PageSetting pageSetting, bool separatePages, bool printBirthYear)
    : PdfPrintBase(PaperSizeType.A4, pageSetting)
{
    public List<Event> Events { get; } = events;

    protected override void Print(Document document, PdfWriter writer)
    {
        // Events without a disqualification print nothing.
        var events = Events.Where(e => e.GetEntries().Any(en => en.IsDisqualified)).ToList();

        for (var i = 0; i < events.Count; i++)
        {
            var table = new PdfTable(GetTableColumns()).SetSpacingAfter(5f);

            table.SetTitle(events[i].ToString());
            table.SetHeader(false);

            foreach (var entry in events[i].GetEntries().Where(e => e.IsDisqualified))
            {
                // A relay has no single birth year, so its cell stays empty.
                var birthYear = entry is EntryIndividual individual ? individual.Competitor.BirthYear.ToString() : string.Empty;
                // Heat and lane read as "2/4"; an entry without a heat shows nothing.
                var heat = entry.Heat is null ? string.Empty : $"{entry.Heat.HeatNumberText}/{entry.LineNumber}";

                table.AddRow(
                [
                    new PdfTextCell(heat),
                    new PdfTextCell(entry.EntryName, BaseFonts.TextBoldFont),
                    new PdfTextCell(birthYear),
                    new PdfTextCell(entry.Club.ShortName),
                    new PdfTextCell(entry.DisqualificationRule, BaseFonts.TextBoldFont),
                    new PdfTextCell(entry.DisqualificationReason),
                ]);
            }

            document.Add(table);

            if (separatePages && i + 1 < events.Count)
                document.NewPage();
        }
    }

    /// <summary>
    /// The birth year column is hidden unless printBirthYear is set; every row still supplies a
    /// cell for it.
    /// </summary>
    private List<PdfColumn> GetTableColumns() =>
    [
        new(Localization.EventEntriesHeatLane, 0.8f),
        new(Localization.EventEntriesName, 2.5f),
        new(Localization.EventEntriesBirthYear, 0.8f, printBirthYear),
        new(Localization.EventEntriesTeam, 1.0f),
        new("Pravidlo", 0.8f),
        new("Důvod", 3.0f),
    ];
}
