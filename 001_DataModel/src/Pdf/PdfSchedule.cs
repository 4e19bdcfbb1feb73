/*
 * Renders a competition schedule as an A4 PDF, with one table per session: either the single
 * session passed in or every session in Order. Print adds the optional page title, then builds
 * each session table from GetTableColumns. FillSessionTable first has SetTableHeader add the
 * session header rows, then adds one row per event of that session. The constructor flags only
 * decide which optional columns appear; every event row still supplies all seven cells in column
 * order.
 */
using DataModel.Extensions;
using DataModel.Pdf.Base;
using iTextSharp.text;
using iTextSharp.text.pdf;

namespace DataModel.Pdf;

public class PdfSchedule(Session? session, string title, PageSetting pageSetting, bool printEventType, bool printEventBegin, bool printHeatsCount, bool printSeedingType, bool printReservesCount) : PdfPrintBase(PaperSizeType.A4, pageSetting)
{
    /// <summary>
    /// Holds only the given session when one is passed; otherwise it holds all sessions from
    /// Context, sorted by Order.
    /// </summary>
    public List<Session> Sessions { get; } = session != null
        ? [session]
        : Context.Sessions.OrderBy(x => x.Order).ToList();
    public string Title { get; } = title;
    public bool PrintEventType { get; } = printEventType;
    public bool PrintEventBegin { get; } = printEventBegin;
    public bool PrintHeatsCount { get; } = printHeatsCount;
    public bool PrintSeedingType { get; } = printSeedingType;
    public bool PrintReservesCount { get; } = printReservesCount;

    /// <summary>
    /// The title is added once at the top, then each session gets its own table with 5 points of
    /// spacing after it.
    /// </summary>
    protected override void Print(Document document, PdfWriter writer)
    {
        if (!string.IsNullOrEmpty(Title))
            document.AddPageTitle(Title);

        foreach (var session in Sessions)
        {
            var table = new PdfTable(GetTableColumns())
                .SetSpacingAfter(5f);

            FillSessionTable(session, table);

            document.Add(table);
        }
    }

    private void FillSessionTable(Session session, PdfTable table)
    {
        SetTableHeader(session, table);

        var events = Context.Events
            .Where(e => e.Session.Id == session.Id)
            .OrderBy(x => x.Order)
            .ToList();

        foreach (var evt in events)
        {
            // Counted by scanning Context.Heats for this event's Id; it is shown only when the
            // event has no usable limit.
            var heatsCount = Context.Heats.Count(h => h.Event.Id == evt.Id);

            var font = evt.EventType == EventType.Final
                ? BaseFonts.TextBoldFont
                : BaseFonts.TextFont;

            var disciplineCellText = evt.ToString();
            var categoryCellText = string.Empty;
            var eventTypeCellText = string.Empty;
            // The start time uses the 24-hour HH:mm format and is filled for every event, unlike
            // the cells set below.
            var eventStartTimeCellText = evt.BeginTime.ToString("HH:mm");
            var heatsCountCellText = string.Empty;
            var seedingTypeCellText = string.Empty;
            var reservesCountCellText = string.Empty;

            // Events numbered zero or less print only discipline and start time, leaving every
            // other cell empty.
            if (evt.EventNumber > 0)
            {
                // A non-heat event with a non-zero limit shows that limit truncated to int instead
                // of the heat count. For example, a final with LimitValue 8.0 shows 8, while a
                // heat event with 3 heats shows 3 whatever its limit.
                var limit = (evt.EventType != EventType.Heat && evt.EventLimit.LimitValue != 0M)
                    ? (int)evt.EventLimit.LimitValue
                    : heatsCount;

                categoryCellText = evt.CategoriesShortText;
                eventTypeCellText = evt.EventType.GetName(Localization);
                heatsCountCellText = limit.ToString();
                seedingTypeCellText = evt.Seeding.GetName(Localization);
                reservesCountCellText = evt.GetReserves().Count.ToString();
            }

            var row = new PdfRow
            {
                new PdfTextCell(disciplineCellText, font),
                new PdfTextCell(categoryCellText, font),
                new PdfTextCell(eventTypeCellText, font),
                new PdfTextCell(eventStartTimeCellText, font),
                new PdfTextCell(heatsCountCellText, font),
                new PdfTextCell(seedingTypeCellText, font),
                new PdfTextCell(reservesCountCellText, font)
            };

            table.AddRow(row);
        }
    }

    private void SetTableHeader(Session session, PdfTable table)
    {
        // Number of rows passed to SetHeaderRows: three without a note, four with one. Adding a
        // header cell row here means raising this count.
        var rowsCount = 3;

        var headerTitleCell = new PdfHeaderCell(session)
            .SetColspan(table.ColumnsCount);

        table.AddCell(headerTitleCell);
        // Each header row is kept whole rather than split across a page break (the port sets this
        // once per table: a row that fits on a page is moved whole to the next page).
        table.SplitLate = true;

        var startTimeCellText = $"{Localization.ScheduleSessionStart}{session.SessionBegin}";
        var warmupCellText = $"{Localization.ScheduleWarmUp}{session.WarmUpBegin} - {session.WarmUpEnd}";
        // Integer division splits the row: with 7 columns the start time spans 3 and the
        // right-aligned warm-up gets the remaining 4, so the two cells always cover the full
        // width.
        var startTimeCell = new PdfTextCell(startTimeCellText)
            .SetColspan(table.ColumnsCount / 2);
        var warmupCell = new PdfTextCell(warmupCellText)
            .SetColspan(table.ColumnsCount - startTimeCell.Colspan)
            .SetHorizontalAlign(PdfPCell.ALIGN_RIGHT);

        table.AddCell(startTimeCell);
        table.AddCell(warmupCell);

        if (!string.IsNullOrEmpty(session.Note))
        {
            var noteCell = new PdfTextCell(session.Note)
                .SetColspan(table.ColumnsCount);

            table.AddCell(noteCell);

            rowsCount = rowsCount + 1;
        }

        table.SetHeader(false);

        table.SetHeaderRows(rowsCount);
    }

    /// <summary>
    /// Discipline and category columns are always present; each other column takes its constructor
    /// flag as the third argument.
    /// </summary>
    private List<PdfColumn> GetTableColumns() =>
    [
        new PdfColumn(Localization.ScheduleDiscipline, 2.2f),
        new PdfColumn(Localization.ScheduleCategory, 0.7f),
        new PdfColumn(Localization.ScheduleEventType, 1f, PrintEventType),
        new PdfColumn(Localization.ScheduleEventStartTime, 0.7f, PrintEventBegin),
        new PdfColumn(Localization.ScheduleHeatsCount, 0.7f, PrintHeatsCount),
        new PdfColumn(Localization.ScheduleSeedingType, 0.8f, PrintSeedingType),
        new PdfColumn(Localization.ScheduleReservesCount, 0.7f, PrintReservesCount)
    ];
}
