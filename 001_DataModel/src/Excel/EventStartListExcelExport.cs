/*
 * Writes event start lists to Excel, either with all events stacked on one sheet or with one sheet
 * per event. For each event, AddEventTable writes a bold title row, then one row per entry with
 * the optional columns chosen by the constructor flags, then a blank row. Entries can be
 * individual or relay, and GetBirthYear and GetGender pick their values by entry type. On the
 * single sheet, the row index returned by AddEventTable decides where the next event's table
 * starts.
 */
using DataModel.Data;
using SwimMeetManager.Core.Models.Export;
using SwimMeetManager.Core.Services;
using RalteVik.OpenXml;

namespace DataModel.Excel
{
    public class EventStartListExcelExport(
        string filePath,
        List<EventStartListExcelExport.EventEntries> events,
        bool exportBirthYear,
        bool exportGender,
        bool exportEntryTime,
        bool exportAccepted,
        bool exportCategory,
        bool exportHeatLane,
        bool oneTab) : IExcelExport
    {
        private readonly string filePath = filePath;
        private readonly List<EventEntries> events = events;
        private readonly bool exportBirthYear = exportBirthYear;
        private readonly bool exportGender = exportGender;
        private readonly bool oneTab = oneTab;
        private readonly bool exportEntryTime = exportEntryTime;
        private readonly bool exportAccepted = exportAccepted;
        private readonly bool exportCategory = exportCategory;
        private readonly bool exportHeatLane = exportHeatLane;

        public async Task ExportAsync(CancellationToken token, IProgress<ExportProgress> progress)
        {
            await Task.Run(Export, token);
        }

        public void Export()
        {
            
            var workbook = new ExcelFile();
            if (oneTab)
            {
                var worksheet = workbook.AddWorksheet("Startovní listina");
                worksheet.AddColumn(1).SetWidth(50);
                // Row at which the next event table begins on the shared sheet.
                int offset = 1;
                foreach (var evt in events)
                {

                    var table = worksheet.AddTable(offset);
                    // From offset 1, an event with three entries fills rows 1 to 5 (title,
                    // entries, blank row). AddEventTable returns 5, so the next table starts at
                    // row 6.
                    offset = AddEventTable(table, evt) + 1;
                }
                    
            }
            else
            {
                foreach (var evt in events)
                {
                    // The sheet name combines event number, distance name and stroke short name.
                    string name = $"{evt.Event.EventNumber} {evt.Event.Distance.Name} {evt.Event.Stroke.ShortName}";
                    var worksheet = workbook.AddWorksheet(name);
                    var table = worksheet.AddTable();

                    worksheet.AddColumn(1).SetWidth(50);
                    AddEventTable(table, evt);
                }
            }
            workbook.SaveToFile(filePath);
        }

        private int AddEventTable(Table table, EventEntries evt)
        {
            var row = table.AddRow();
            row.AddCell($"{evt.Event.EventNumber}) {evt.Event.Name}", new CellStyle(new Font(bold: true, size: 18)));

            foreach (var entry in evt.Entries)
            {
                row = table.AddRow();
                // Disabled columns are skipped rather than left empty, so the position of each
                // later cell shifts with the flags.
                row.AddCell(entry.EntryName);
                if (exportBirthYear)
                {
                    row.AddCell(GetBirthYear(entry));
                }
                if (exportGender)
                {
                    row.AddCell(GetGender(entry));
                }
                if (exportCategory)
                {
                    row.AddCell(entry.GetCategoriesShortText());
                }
                // The club short name is always written, whatever the flags.
                row.AddCell(entry.Club.ShortName);
                if (exportEntryTime)
                {
                    row.AddCell(entry.EntryTime.ToString());
                }
                if (exportAccepted)
                {
                    row.AddCell(entry.IsAccepted ? "A" : "-");
                }
                if (exportHeatLane)
                {
                    // Entries that were not accepted get N in the heat/lane column.
                    row.AddCell(entry.IsAccepted ? $"{entry.Heat.HeatNumberText}/{entry.LineNumber}" : "N");
                }

            }
            table.AddRow();
            // Returns the sheet row of the table's last row, blank row included, computed as
            // RowsCount plus FirstRow (1 if unset) minus one. A table at row 6 with a title, two
            // entries and the blank row has 4 rows, giving 4 + 6 − 1 = 9.
            return table.RowsCount + (table.FirstRow ?? 1)-1;
        }

        /// <summary>
        /// Relays and any other non-individual entries have no single birth year and get an empty
        /// cell.
        /// </summary>
        private static string GetBirthYear(EntryBase entry)
        {
            if (entry is EntryIndividual individual)
            {
                return individual.Competitor.BirthYear.ToString();
            }
            return string.Empty;
        }
        /// <summary>
        /// For individual entries, Female maps to Ž and anything else to M. For relays, Mix also
        /// maps to X. Other entry types get an empty cell.
        /// </summary>
        private static string GetGender(EntryBase entry)
        {
            if (entry is EntryIndividual individual)
            {
                return individual.Competitor.Gender == Gender.Female ? "Ž" : "M";
            }
            if (entry is EntryRelay relay)
            {
                return relay.Gender == Gender.Mix ? "X"
                    : relay.Gender == Gender.Female ? "Ž"
                    : "M";
            }
            return string.Empty;
        }

        /// <summary>
        /// Groups the entries of one event in the order they are added. The null check on the event
        /// keeps AddEventTable's reads of Event valid.
        /// </summary>
        public class EventEntries
        {
            public List<EntryBase> Entries { get; } = [];

            public EventEntries(Event evt)
            {
                this.Event = evt ?? throw new ArgumentNullException(nameof(evt));
            }

            public Event Event { get; }
        }
    }
}
