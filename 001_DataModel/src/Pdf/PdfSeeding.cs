/*
 * Renders start lists as an A4 PDF, with one outer table per event in StartList.Events and each
 * heat as a nested table inside it. The outer table has one or two columns. For each event, Print
 * uses the shared SeedingSettings when UseCustomSettings is set, otherwise the event's own print
 * settings. It optionally adds a records block, then lets GetEventHeats and BlockSettings choose
 * the heats. Reserves come next, and the last row is padded. GetEntriesTable builds every nested
 * table, picking the column set by relay flag and adding rows through GetIndividualEntryRow or
 * SetRelayEntryRows. LaneColumnWidth is virtual and the row and column helpers are protected.
 */
using DataModel.Pdf.Base;
using DataModel.Pdf.Data;
using iTextSharp.text;
using iTextSharp.text.pdf;
using DataModel.Data;
using StartList = DataModel.Data.StartList;

namespace DataModel.Pdf;

/// <summary>
/// Represents block settings for seeding PDF generation
/// </summary>
public record BlockSettings(bool PrintFastBlocks, bool PrintSlowBlocks, bool PrintNoBlocks)
{
}

public class PdfSeeding : PdfPrintBase
{
    public StartList StartList { get; }
    public EventPrintSeedingSettings SeedingSettings { get; }
    public string Title { get; }
    public bool UseCustomSettings { get; }
    public BlockSettings BlockSettings { get; }

    /// <summary>
    /// blockSettings may be null; Print and GetEventHeats check for that and then print every event
    /// and every heat.
    /// </summary>
    public PdfSeeding(StartList startList, PageSetting pageSetting, EventPrintSeedingSettings settings,
        string title, bool useCustomSettings, BlockSettings blockSettings) : base(PaperSizeType.A4, pageSetting)
    {
        StartList = startList;
        SeedingSettings = settings;
        Title = title;
        UseCustomSettings = useCustomSettings;
        BlockSettings = blockSettings;
    }

    protected override void Print(Document document, PdfWriter writer)
    {
        var count = 0;

        if (!string.IsNullOrEmpty(Title))
            document.AddPageTitle(Title);

        // An event is dropped only when block settings exist, PrintNoBlocks is off and the event
        // has no final block heats. For example, with only PrintFastBlocks set, an event with
        // FinalBlockHeatsCount 0 is skipped. The last-event check further down counts against this
        // filtered list.
        var events = StartList.Events.Where(e => BlockSettings == null || BlockSettings.PrintNoBlocks || e.Event.FinalBlockHeatsCount > 0).ToList();

        foreach (var evt in events)
        {
            var settings = UseCustomSettings
                ? SeedingSettings
                : evt.Event.PrintSettings.PrintSeedingSettings;

            var eventTable = new PdfTable(GetEventTableColumns(settings))
                .SetSpacingAfter(5f);

            eventTable.SetTitle(evt.Header);

            var recordsPrinted = false;

            if (settings.PrintRecords)
                recordsPrinted = SetRecords(evt, settings, eventTable);

            // Get heats based on block settings
            var heatsToProcess = GetEventHeats(evt);

            // Add heats

            foreach (var heat in heatsToProcess)
            {
                // The total passed is the event's full heat count, even when only some heats are
                // printed, so titles keep their numbering within the whole event.
                var title = new HeatTitle(heat.Heat, evt.Heats.Count);

                var heatTable = GetHeatTable(heat, title.ToString(), settings);

                // Keeps each row of a heat from splitting across pages (the port sets this per
                // table: a row that fits on a page is moved whole to the next page).
                heatTable.SplitLate = true;

                // Each heat table is one cell of the outer table, so in the two-column layout
                // heats fill left then right, two per row.
                eventTable.AddCell(heatTable);
            }

            // Add reserves

            var printReserves = settings.PrintReserves && evt.Reserves.Count > 0;
            // An odd count leaves the last two-column row with one empty slot. It is filled by the
            // reserves when they are printed, otherwise by CompleteRow below.
            var oddHeatsCount = heatsToProcess.Count % 2 > 0;

            if (printReserves)
                SetReserves(evt, oddHeatsCount, settings, eventTable);

            if (!settings.OneColumn & oddHeatsCount & !printReserves)
                eventTable.CompleteRow();

            if (eventTable.Rows.Count >= 2)
            {
                eventTable.SplitLate = true;

                if (recordsPrinted & eventTable.Rows.Count >= 3)
                    eventTable.SplitLate = true;
            }

            document.Add(eventTable);

            // New page

            var isLastEvent = (++count) >= events.Count;

            if (settings.SeparatePages && !isLastEvent)
                document.NewPage();
        }
    }

    /// <summary>
    /// With block settings, PrintSlowBlocks takes precedence over PrintFastBlocks. Slow blocks are
    /// all heats except the last FinalBlockHeatsCount, and fast blocks are those last heats. For
    /// example, with 5 heats and FinalBlockHeatsCount 2, slow gives heats 1–3 and fast gives heats
    /// 4–5. If neither flag applies, the list comes back empty and only the event title and records
    /// are printed.
    /// </summary>
    private List<StartListHeat> GetEventHeats(StartListEvent evt)
    {
        var heatsToProcess = new List<StartListHeat>();

        if (BlockSettings == null)
            return evt.Heats;

        if (evt.Event.FinalBlockHeatsCount > 0)
        {
            if (BlockSettings.PrintSlowBlocks)
                heatsToProcess = evt.Heats.Take(evt.Heats.Count - evt.Event.FinalBlockHeatsCount).ToList();
            else if (BlockSettings.PrintFastBlocks)
                heatsToProcess = evt.Heats.Skip(evt.Heats.Count - evt.Event.FinalBlockHeatsCount).ToList();
        }
        else
        {
            if (BlockSettings.PrintNoBlocks)
                heatsToProcess = evt.Heats;
        }

        return heatsToProcess;
    }

    /// <summary>
    /// Places reserves in the outer table. In one-column layout they form a single row. In
    /// two-column layout a list no longer than Competition.Lines is one table, otherwise it is
    /// split into two tables. Every path leaves the outer table's last row complete.
    /// </summary>
    private void SetReserves(StartListEvent evt, bool oddHeatsCount, EventPrintSeedingSettings settings, PdfTable eventTable)
    {
        if (settings.OneColumn)
        {
            var reservesTable = GetEntriesTable(evt.Reserves, evt.Event.IsRelay, Localization.StartListReserves, settings, false);
            reservesTable.SplitLate = false;
            eventTable.AddCell(reservesTable);
            return;
        }

        var oneTable = evt.Reserves.Count <= Competition.Lines;

        // The single reserves table takes the free right slot next to the last heat.
        if (oneTable & oddHeatsCount)
        {
            var reservesTable = GetEntriesTable(evt.Reserves, evt.Event.IsRelay, Localization.StartListReserves, settings, false);
            eventTable.AddCell(reservesTable);
            return;
        }

        // Too many reserves for one table: the heat row is padded first, so both reserve tables
        // start on a new row.
        if (oddHeatsCount)
            eventTable.AddCell(string.Empty);

        // With an even heat count, the single reserves table sits on the left and an empty cell
        // closes the row.
        if (oneTable)
        {
            var heatTable1 = GetEntriesTable(evt.Reserves, evt.Event.IsRelay, Localization.StartListReserves, settings, false);
            eventTable.AddCell(heatTable1);
            eventTable.AddCell(string.Empty);
            return;
        }

        // The first table gets the larger half: 9 reserves split into 5 and 4.
        var firstTableEntriesCount = (int)Math.Ceiling((double)evt.Reserves.Count / 2);

        var reservesTable1 = GetEntriesTable(evt.Reserves.Take(firstTableEntriesCount), evt.Event.IsRelay, Localization.StartListReserves, settings, false);
        reservesTable1.SplitLate = false;
        eventTable.AddCell(reservesTable1);

        var reservesTable2 = GetEntriesTable(evt.Reserves.Skip(firstTableEntriesCount), evt.Event.IsRelay, Localization.StartListReserves, settings, false);
        reservesTable2.SplitLate = false;
        eventTable.AddCell(reservesTable2);
    }

    /// <summary>
    /// The records table spans the whole outer row (one or two columns), borderless with 25 points
    /// of side padding. Returns true only when it has at least one row and was therefore added.
    /// </summary>
    private bool SetRecords(StartListEvent evt, EventPrintSeedingSettings settings, PdfTable eventTable)
    {
        var recordsTable = GetEventRecordsTable(evt.Event);

        if (recordsTable.Rows.Count > 0)
        {
            var cell =
                new PdfPCell(recordsTable)
                {
                    Colspan = settings.OneColumn ? 1 : 2,
                    Border = 0,
                    PaddingLeft = 25,
                    PaddingRight = 25
                };

            eventTable.AddCell(cell);

            return true;
        }

        return false;
    }

    /// <summary>
    /// One equal-width column per heat slot, with empty headers so no column titles are printed.
    /// </summary>
    private List<PdfColumn> GetEventTableColumns(EventPrintSeedingSettings settings)
    {
        var columns = new List<PdfColumn>
        {
            new (string.Empty, 1)
        };

        if (!settings.OneColumn)
            columns.Add(new PdfColumn(string.Empty, 1));

        return columns;
    }

    private PdfTable GetHeatTable(StartListHeat heat, string title, EventPrintSeedingSettings settings) =>
        GetEntriesTable(heat.Entries, heat.Heat.Event.IsRelay, title, settings, true);

    /// <summary>
    /// Builds one nested table for a heat or for reserves. With no entries the club length is 0, so
    /// the default width of 50 is used. Entries that are neither relay nor individual entries add
    /// no rows. Rows are built here with showHeat false, so lanes print without a heat prefix.
    /// </summary>
    private PdfTable GetEntriesTable(IEnumerable<StartListEntry> entries, bool isRelay, string title, EventPrintSeedingSettings settings, bool showLaneHeader)
    {
        // Calculate club column width based on longest club short name length

        var maxClubShortNameLength = entries.Any()
            ? entries.Max(e => e.ClubShortName.Length)
            : 0;

        var clubColumnWidth = GetClubColumnWidth(maxClubShortNameLength);

        var columns = isRelay
            ? GetRelayTableColumns(settings, showLaneHeader)
            : GetIndividualTableColumns(settings, showLaneHeader, clubColumnWidth);

        var table = new PdfTable(columns);

        table.SetTitle(title, BaseFonts.TextBoldFont);
        table.SetHeader(false);

        foreach (var entry in entries)
        {
            if (entry is StartListRelayEntry relay)
                SetRelayEntryRows(table, relay, false);
            else if (entry is StartListIndividualEntry individua)
            {
                var row = GetIndividualEntryRow(individua, settings, false);
                table.AddRow(row);
            }
        }

        return table;
    }

    /// <summary>
    /// Only exact lengths 6 and 7 widen the club column, to 57 and 64. Every other length,
    /// including 0 or 8, gives 50.
    /// </summary>
    protected int GetClubColumnWidth(int maxClubShortNameLength) =>
        maxClubShortNameLength switch
        {
            6 => 57,
            7 => 64,
            _ => 50
        };

    /// <summary>
    /// With showHeat the lane prints as heat/lane, e.g. heat 2 lane 4 gives "2/4". The team cell
    /// uses the full club name when PrintClubFullName is set, which matches the 185-wide team
    /// column.
    /// </summary>
    protected PdfRow GetIndividualEntryRow(StartListIndividualEntry entry, EventPrintSeedingSettings settings, bool showHeat)
    {
        var lane = entry.Lane;

        if (showHeat)
            lane = $"{entry.Heat}/{lane}";

        return new PdfRow
        {
            new PdfTextCell(lane),
            new PdfTextCell(entry.EntryName, BaseFonts.TextBoldFont),
            new PdfTextCell(entry.BirthYear),
            new PdfTextCell(entry.Category),
            new PdfTextCell(settings.PrintClubFullName ? entry.ClubName : entry.ClubShortName),
            new PdfTextCell(entry.EntryTime, BaseFonts.TextBoldFont)
        };
    }

    /// <summary>
    /// A relay with no competitors gets one row with name and time only. Otherwise each competitor
    /// gets a row. The first row's lane, relay name, category and time cells span all competitor
    /// rows. Later rows add non-rendered placeholders in those four positions so every row still
    /// has six cells. With 4 competitors, rows 2–4 each carry four hidden cells.
    /// </summary>
    protected void SetRelayEntryRows(PdfTable table, StartListRelayEntry relay, bool showHeat)
    {
        var firstLine = true;
        var lane = relay.Lane;

        if (showHeat)
            lane = $"{relay.Heat}/{lane}";

        if (relay.Competitors.Count == 0)
        {
            var emptyRow = new PdfRow()
            {
                new PdfTextCell(lane),
                new PdfTextCell(relay.EntryName, BaseFonts.TextBoldFont),
                new PdfTextCell(string.Empty),
                new PdfTextCell(string.Empty),
                new PdfTextCell(string.Empty),
                new PdfTextCell(relay.EntryTime, BaseFonts.TextBoldFont)
            };

            table.AddRow(emptyRow);
        }

        foreach (var competitor in relay.Competitors)
        {
            var firstUpperRowCellText = string.Empty;
            var lastUpperRowCellText = string.Empty;

            if (firstLine)
            {
                firstUpperRowCellText = relay.EntryName;
                lastUpperRowCellText = relay.EntryTime;
            }

            var row = new PdfRow();

            if (firstLine)
            {
                row.Add(new PdfTextCell(lane).SetRowspan(relay.Competitors.Count));
                row.Add(new PdfTextCell(firstUpperRowCellText, BaseFonts.TextBoldFont)
                    .SetRowspan(relay.Competitors.Count));
            }
            else
            {
                row.Add(new PdfTextCell(string.Empty)
                    .SetRender(false));
                row.Add(new PdfTextCell(string.Empty)
                    .SetRender(false));
            }

            row.Add(new PdfTextCell(competitor.FullName, BaseFonts.SmallFont));
            row.Add(new PdfTextCell(competitor.BirthYear, BaseFonts.SmallFont));

            if (firstLine)
            {
                row.Add(new PdfTextCell(relay.Category)
                    .SetRowspan(relay.Competitors.Count));

                row.Add(new PdfTextCell(lastUpperRowCellText, BaseFonts.TextBoldFont)
                    .SetRowspan(relay.Competitors.Count));
            }
            else
            {
                row.Add(new PdfTextCell(string.Empty)
                    .SetRender(false));
                row.Add(new PdfTextCell(string.Empty)
                    .SetRender(false));
            }

            table.AddRow(row);

            firstLine = false;
        }
    }

    /// <summary>
    /// Width of the lane column in both individual and relay tables.
    /// </summary>
    protected virtual int LaneColumnWidth => 25;

    /// <summary>
    /// The lane header is shown only on heat tables; reserves tables pass showLaneHeader false and
    /// get an empty header. The team column widens to 185 for full club names, otherwise it uses
    /// the width derived from short names.
    /// </summary>
    protected List<PdfColumn> GetIndividualTableColumns(EventPrintSeedingSettings settings, bool showLaneHeader, int clubColumnWidth = 50)
    {
        var laneHeader = showLaneHeader ? Localization.StartListLane : string.Empty;

        return
        [
            new PdfColumn(laneHeader, LaneColumnWidth),
            new PdfColumn(Localization.StartListName, 185),
            new PdfColumn(Localization.StartListBirthYear, 45, settings.PrintBirthYear),
            new PdfColumn(Localization.StartListCategory, 45, settings.PrintCategory),
            new PdfColumn(Localization.StartListTeam, settings.PrintClubFullName ? 185 : clubColumnWidth),
            new PdfColumn(Localization.StartListTime, 55, settings.PrintEntryTime)
        ];
    }

    /// <summary>
    /// Relay tables have no club column: the relay name takes 170 and the third column lists
    /// competitor names at 140.
    /// </summary>
    protected List<PdfColumn> GetRelayTableColumns(EventPrintSeedingSettings settings, bool showLaneHeader)
    {
        var laneHeader = showLaneHeader ? Localization.StartListLane : string.Empty;

        return
        [
            new PdfColumn(laneHeader, LaneColumnWidth),
            new PdfColumn(Localization.StartListRelayName, 170),
            new PdfColumn(Localization.StartListName, 140),
            new PdfColumn(Localization.StartListBirthYear, 45, settings.PrintBirthYear),
            new PdfColumn(Localization.StartListCategory, 45, settings.PrintCategory),
            new PdfColumn(Localization.StartListTime, 75, settings.PrintEntryTime)
        ];
    }
}
