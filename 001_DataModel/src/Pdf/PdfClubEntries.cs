/*
 * Prints one table per chosen club. Each competitor, filtered by withdrawal and sorted by
 * competitorsOrder, gets a bold name row across the visible columns. When printEntries is set, one
 * row per individual entry follows in event order, and the club's relays come last when
 * printRelays is set. AddEntryRow builds each entry row and skips unaccepted entries on request.
 * Columns turned off by the print flags are hidden, so their cells never print.
 */
using DataModel.Pdf.Base;
using iTextSharp.text;
using iTextSharp.text.pdf;

namespace DataModel.Pdf;

/// <summary>
/// Prints the entries of the chosen clubs: each competitor in the given order with the starts,
/// then the club's relays.
/// </summary>
public class PdfClubEntries(List<Club> clubs, PageSetting pageSetting, IComparer<Competitor> competitorsOrder,
    bool separatePages, bool printBirthYear, bool printEntries, bool printEntryTime, bool printHeat,
    bool printReservePosition, bool printWithdrawnCompetitors, bool printOnlyAcceptedEntries, bool printRelays)
    : PdfPrintBase(PaperSizeType.A4, pageSetting)
{
    public List<Club> Clubs { get; } = clubs;

    protected override void Print(Document document, PdfWriter writer)
    {
        for (var i = 0; i < Clubs.Count; i++)
        {
            var club = Clubs[i];
            var table = new PdfTable(GetTableColumns()).SetSpacingAfter(5f);

            table.SetTitle(club.FullName);
            table.SetHeader(false);

            var competitors = Context.Competitors
                .Where(c => c.Club.Id == club.Id && (printWithdrawnCompetitors || !c.Withdrawn))
                .Order(competitorsOrder);

            foreach (var competitor in competitors)
            {
                var name = printBirthYear ? $"{competitor.FullName} ({competitor.BirthYear})" : competitor.FullName;

                // ColumnsCount counts only the visible columns, so the name row spans exactly the
                // printed width whichever flags are off.
                table.AddCell(new PdfTextCell(name, BaseFonts.TextBoldFont).SetColspan(table.ColumnsCount));

                if (!printEntries)
                    continue;

                var entries = Context.IndividualEntries
                    .Where(e => e.Competitor.Id == competitor.Id)
                    .OrderBy(e => e.Event.Order);

                foreach (var entry in entries)
                    AddEntryRow(table, entry, entry.Event.ToString());
            }

            if (printRelays)
            {
                foreach (var relay in Context.RelayEntries.Where(r => r.Club.Id == club.Id).OrderBy(r => r.Event.Order))
                    AddEntryRow(table, relay, $"{relay.Event} - {relay.EntryName}");
            }

            document.Add(table);

            // Page breaks go only between clubs, so the last club leaves no empty page after it.
            if (separatePages && i + 1 < Clubs.Count)
                document.NewPage();
        }
    }

    private void AddEntryRow(PdfTable table, EntryBase entry, string name)
    {
        if (printOnlyAcceptedEntries && !entry.IsAccepted)
            return;

        // Heat and lane read as "2/4" for heat number text 2 and lane 4; an entry not placed in a
        // heat shows nothing.
        var heat = entry.Heat is null ? string.Empty : $"{entry.Heat.HeatNumberText}/{entry.LineNumber}";
        // A reserve is an entry without a heat, neither withdrawn nor deregistrated; its position counts from 1.
        var reserves = entry.Event.GetReserves();
        // The position is the entry's index in the event's reserve list plus one: the first
        // reserve (index 0) prints N1, the third prints N3.
        var reserve = !entry.Withdrawn && !entry.Deregistrated && entry.Heat is null ? $"N{reserves.FindIndex(r => r.Id == entry.Id) + 1}" : string.Empty;

        // Every row has five cells in the order of GetTableColumns; PdfTable.AddRow leaves out the
        // cells of hidden columns.
        table.AddRow(
        [
            new PdfTextCell(name),
            new PdfTextCell(entry.EntryTime.ToString()),
            new PdfTextCell(heat),
            new PdfTextCell(reserve),
            new PdfTextCell(entry.Withdrawn || entry.Deregistrated ? "odhlášen" : string.Empty),
        ]);
    }

    /// <summary>
    /// The last column has no header and shows "odhlášen" for withdrawn or deregistered entries; it
    /// is always visible.
    /// </summary>
    private List<PdfColumn> GetTableColumns() =>
    [
        new("Disciplína", 3.0f),
        new(Localization.EventEntriesTime, 1.0f, printEntryTime),
        new(Localization.EventEntriesHeatLane, 0.8f, printHeat),
        new("Náhradník", 0.8f, printReservePosition),
        new(string.Empty, 0.8f),
    ];
}
