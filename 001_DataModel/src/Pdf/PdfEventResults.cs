/*
 * Prints results only for finished events, one table per event, filled group by group from
 * ResultsManager with a spanning title row before each named group. Which columns show and whether
 * a page break follows are chosen per event, from either the shared settings or the event's own.
 * GetTableColumns and GetRow must stay in step, because each row gives one cell per column, in the
 * same order.
 */
using DataModel.Pdf.Base;
using iTextSharp.text;
using iTextSharp.text.pdf;

namespace DataModel.Pdf;

/// <summary>
/// Prints the results of the chosen events, group by group (the event's results grouping), with
/// each event's own print settings or the custom ones chosen on the screen.
/// </summary>
public class PdfEventResults(List<Event> events, PageSetting pageSetting, EventPrintResultsSettings settings,
    string title, bool useCustomSettings) : PdfPrintBase(PaperSizeType.A4, pageSetting)
{
    public List<Event> Events { get; } = events;
    public EventPrintResultsSettings ResultsSettings { get; } = settings;
    public string Title { get; } = title;
    public bool UseCustomSettings { get; } = useCustomSettings;

    protected override void Print(Document document, PdfWriter writer)
    {
        if (!string.IsNullOrEmpty(Title))
            document.AddPageTitle(Title);

        var manager = new ResultsManager(Context);

        // Only finished events have results.
        var events = Events.Where(e => e.EventStatus == EventStatus.Finished).ToList();

        for (var i = 0; i < events.Count; i++)
        {
            var evt = events[i];
            // The settings are resolved per event, so without custom settings two events can show
            // different columns and break pages differently.
            var settings = UseCustomSettings ? ResultsSettings : evt.PrintSettings.PrintResultsSettings;
            var table = new PdfTable(GetTableColumns(settings)).SetSpacingAfter(5f);

            table.SetTitle(evt.ToString());
            table.SetHeader(false);

            foreach (var group in manager.GetResults(evt).Groups)
            {
                // A single group named after nothing (results of the whole event) needs no title row.
                if (!string.IsNullOrEmpty(group.Name))
                    table.AddCell(new PdfTextCell(group.Name, BaseFonts.TextBoldFont).SetColspan(table.ColumnsCount));

                foreach (var result in group.Results)
                    table.AddRow(GetRow(result, evt));
            }

            document.Add(table);

            // Breaks only between printed events. The count covers finished events only, so an
            // unfinished last event in Events does not cause a trailing break.
            if (settings.SeparatePages && i + 1 < events.Count)
                document.NewPage();
        }
    }

    /// <summary>
    /// A disqualified entry prints "DSQ" plus its rule, no points, and its reason in the last cell.
    /// For rule "SW 7.4" the time cell is "DSQ SW 7.4"; with an empty rule, Trim leaves just "DSQ".
    /// </summary>
    private PdfRow GetRow(Result result, Event evt)
    {
        var entry = result.Entry;
        // Entries that are not EntryIndividual leave the birth-year cell empty.
        var birthYear = entry is EntryIndividual individual ? individual.Competitor.BirthYear.ToString() : string.Empty;
        // A disqualified entry shows its rule in place of the time.
        var time = entry.IsDisqualified ? $"DSQ {entry.DisqualificationRule}".Trim() : entry.FinalTime.ToString();
        var points = entry.IsDisqualified ? string.Empty : entry.Points.ToString();

        // Heat and lane print as heat text, a slash and the lane: heat "2" and lane 5 give "2/5".
        // The cell is empty when the entry has no heat, and a null PositionPoints also prints
        // empty.
        return
        [
            new PdfTextCell(result.PositionText),
            new PdfTextCell(entry.EntryName, BaseFonts.TextBoldFont),
            new PdfTextCell(birthYear),
            new PdfTextCell(entry.GetCategoriesShortText()),
            new PdfTextCell(entry.Club.ShortName),
            new PdfTextCell(entry.Heat is null ? string.Empty : $"{entry.Heat.HeatNumberText}/{entry.LineNumber}"),
            new PdfTextCell(time, BaseFonts.TextBoldFont),
            new PdfTextCell(points),
            new PdfTextCell(result.MastersPointsText),
            new PdfTextCell(result.PositionPoints?.ToString() ?? string.Empty),
            new PdfTextCell(entry.IsDisqualified ? entry.DisqualificationReason : string.Empty, BaseFonts.SmallFont),
        ];
    }

    /// <summary>
    /// The optional columns take their flag from the settings passed in; position, name, team and
    /// time have no flag. Eleven columns match the eleven cells of GetRow, so any change here needs
    /// the same change there.
    /// </summary>
    private List<PdfColumn> GetTableColumns(EventPrintResultsSettings settings) =>
    [
        new(Localization.EventEntriesPosition, 0.5f),
        new(Localization.EventEntriesName, 3.0f),
        new(Localization.EventEntriesBirthYear, 0.8f, settings.PrintBirthYear),
        new(Localization.EventEntriesCategory, 1.0f, settings.PrintCategories),
        new(Localization.EventEntriesTeam, 1.0f),
        new(Localization.EventEntriesHeatLane, 0.8f, settings.PrintHeat),
        new("Čas", 1.0f),
        new("Body", 0.6f, settings.PrintFinaPoints),
        new("Masters", 0.7f, settings.PrintMastersPoints),
        new("Body za umístění", 0.7f, settings.PrintPositionPoints),
        new("Diskvalifikace", 1.5f, settings.PrintDisqualification),
    ];
}
