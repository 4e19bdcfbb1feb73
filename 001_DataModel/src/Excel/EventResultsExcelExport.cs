/*
 * Writes event results to a spreadsheet on a worker thread. Export walks the tables and either
 * gives each event its own worksheet or appends all events to one shared table with an empty row
 * between them, then saves. ExportEvent writes a title row and then, for each result group, a
 * group name row, a header row, one row per result and an optional splits row. Each print setting
 * switches a header cell and a data cell together through AddIf. GetResultClass and
 * GetSplitPosition derive the performance class and the split places from the app settings and the
 * group's results.
 */
using DataModel.Configuration;
using SwimMeetManager.Core.Models.Export;
using SwimMeetManager.Core.Services;
using RalteVik.OpenXml;

namespace DataModel.Excel
{
    /// <summary>
    /// One event's results (ResultsManager's groups) with the columns its print settings ask for.
    /// </summary>
    public class EventResultsTable(Results results, EventPrintResultsSettings settings)
    {
        public Results Results { get; } = results;
        public EventPrintResultsSettings Settings { get; } = settings;
    }

    /// <summary>
    /// Events' results to a spreadsheet, each event on its own sheet or all on one: per group its
    /// name, then a row per result (place, name, club, time and the chosen columns) and, when
    /// asked, a row of its splits with their places. The performance class is the first of the
    /// settings' three whose limit the FINA points reach. Progress and cancellation as the club
    /// results export.
    /// </summary>
    public class EventResultsExcelExport(string filePath, List<EventResultsTable> tables, bool oneSheet, AppSettings appSettings) : IExcelExport
    {
        public async Task ExportAsync(CancellationToken token, IProgress<ExportProgress>? progress)
        {
            // As in the club points export, the synchronous build runs on the thread pool.
            await Task.Run(() => Export(token, progress));
        }

        private void Export(CancellationToken token, IProgress<ExportProgress>? progress)
        {
            var workbook = new ExcelFile();
            progress?.Report(new ExportProgress(ExportProgressType.IndeterminateStart, tables.Count));

            // This table is non-null only in one-sheet mode, and its presence selects the branch
            // below.
            var table = oneSheet ? workbook.AddWorksheet("Výsledky").AddTable() : null;
            int idx = 1;
            foreach (var eventTable in tables)
            {
                // Cancellation is checked only between events. Returning here skips SaveToFile, so
                // nothing is written.
                if (token.IsCancellationRequested)
                {
                    progress?.Report(new ExportProgress(ExportProgressType.Cancelled, tables.Count));
                    return;
                }

                var evt = eventTable.Results.Event;
                // The title and sheet name combine event number and name, for example "5. "
                // followed by the event name.
                var name = $"{evt.EventNumber}. {evt.Name}";
                progress?.Report(new ExportProgress(ExportProgressType.ItemStart, idx, name));
                if (table == null)
                {
                    // Sheet names are cut to 31 characters, the spreadsheet's limit for sheet
                    // names.
                    ExportEvent(workbook.AddWorksheet(name.Length > 31 ? name[..31] : name).AddTable(), eventTable, name);
                }
                else
                {
                    ExportEvent(table, eventTable, name);
                    // An empty row separates consecutive events on the shared sheet.
                    table.AddRow();
                }

                progress?.Report(new ExportProgress(ExportProgressType.ItemEnd, idx, name));
                idx++;
            }

            workbook.SaveToFile(filePath);
            progress?.Report(new ExportProgress(ExportProgressType.Cancelled, tables.Count));
        }

        private void ExportEvent(Table table, EventResultsTable eventTable, string name)
        {
            var settings = eventTable.Settings;
            var bold = new CellStyle(new Font(bold: true));
            table.AddRow().AddCell(name, new CellStyle(new Font(bold: true, size: 16)));

            foreach (var group in eventTable.Results.Groups)
            {
                table.AddRow().AddCell(group.Name, bold);
                // The header is built with the same AddIf flags, in the same order, as the result
                // rows below. Both must change together or the columns shift.
                var row = table.AddRow();
                row.AddCell("Poř.", bold);
                AddIf(row, settings.PrintHeat, "Rozpl./dráha", bold);
                row.AddCell("Jméno", bold);
                AddIf(row, settings.PrintBirthYear, "Ročník", bold);
                row.AddCell("Oddíl", bold);
                AddIf(row, settings.PrintCategories, "Kategorie", bold);
                AddIf(row, settings.PrintDelay, "Reakce", bold);
                row.AddCell("Čas", bold);
                AddIf(row, settings.PrintFinaPoints, "Body FINA", bold);
                AddIf(row, settings.PrintMastersPoints, "Body Masters", bold);
                AddIf(row, settings.PrintResultClass, "VT", bold);
                AddIf(row, settings.PrintPositionPoints, "Body za umístění", bold);
                AddIf(row, settings.PrintDisqualification, "Diskvalifikace", bold);

                foreach (var result in group.Results)
                {
                    var entry = result.Entry;
                    row = table.AddRow();
                    row.AddCell(result.PositionText);
                    // Shows heat and lane as "heat/lane", for example "3/4", and stays blank for
                    // an entry without a heat.
                    AddIf(row, settings.PrintHeat, entry.Heat == null ? string.Empty : $"{entry.Heat.HeatNumberText}/{entry.LineNumber}");
                    row.AddCell(entry.EntryName);
                    // Repeated birth years are shown once, in first-seen order, so a relay with
                    // members born 1990, 1990 and 1985 shows "1990, 1985".
                    AddIf(row, settings.PrintBirthYear, string.Join(", ", entry.BirthYears.Distinct()));
                    row.AddCell(entry.Club.ShortName);
                    AddIf(row, settings.PrintCategories, entry.GetCategoriesShortText());
                    AddIf(row, settings.PrintDelay, entry.ReactionTime);
                    // A disqualified entry shows DSQ in place of its time.
                    row.AddCell(entry.IsDisqualified ? "DSQ" : entry.FinalTime.ToString());
                    // Zero points print as an empty cell rather than 0.
                    AddIf(row, settings.PrintFinaPoints, entry.Points > 0 ? entry.Points.ToString() : string.Empty);
                    AddIf(row, settings.PrintMastersPoints, entry.MastersPointsValue);
                    AddIf(row, settings.PrintResultClass, GetResultClass(entry.Points));
                    AddIf(row, settings.PrintPositionPoints, result.PositionPoints?.ToString() ?? string.Empty);
                    // The rule and reason are joined with a space and trimmed, so the cell stays
                    // empty when both are empty.
                    AddIf(row, settings.PrintDisqualification, $"{entry.DisqualificationRule} {entry.DisqualificationReason}".Trim());

                    // Splits go on an extra row only when they are requested and present. The
                    // row's first cell is left blank so the splits begin in the second column.
                    if (settings.PrintSplits && entry.SplitTimes.Count > 0)
                    {
                        row = table.AddRow();
                        row.AddCell(string.Empty);
                        foreach (var split in entry.SplitTimes)
                        {
                            var text = $"{split.Distance} m: {split.Time}";
                            // Each split cell reads like "50 m: <time> (2.)" when one swimmer in
                            // the group was faster at 50 m.
                            row.AddCell(settings.PrintSplitPosition ? $"{text} ({GetSplitPosition(group, split)}.)" : text);
                        }
                    }
                }
            }
        }

        private static void AddIf(Row row, bool condition, string text, CellStyle? style = null)
        {
            // The cell is skipped entirely when the flag is off, which is why headers and data
            // must use the same flags.
            if (condition)
            {
                if (style == null)
                {
                    row.AddCell(text);
                }
                else
                {
                    row.AddCell(text, style);
                }
            }
        }

        /// <summary>
        /// The place of a split time among the group's splits at the same distance.
        /// </summary>
        private static int GetSplitPosition(ResultGroup group, Split split)
        {
            // The place is 1 plus the number of results in the group with a positive, strictly
            // faster split at the same distance; zero times count as missing. Ties share a place,
            // so splits 30.10, 29.80 and 30.10 give places 2, 1 and 2.
            return 1 + group.Results.Count(r => r.Entry.SplitTimes[split.Distance] is { } other && other.Time.Time > 0 && other.Time < split.Time);
        }

        private string GetResultClass(int points)
        {
            (int Limit, string Name)[] classes =
            [
                (appSettings.ResultClass1Limit, appSettings.ResultClass1Name),
                (appSettings.ResultClass2Limit, appSettings.ResultClass2Name),
                (appSettings.ResultClass3Limit, appSettings.ResultClass3Name)
            ];
            // Classes are tried in order 1, 2, 3, and the first with a positive limit the points
            // reach wins; with limits 700, 600 and 500, 650 points give class 2's name. When none
            // matches, FirstOrDefault yields a default tuple whose Name is null, which becomes an
            // empty string. Zero points never get a class.
            return points > 0 ? classes.FirstOrDefault(c => c.Limit > 0 && points >= c.Limit).Name ?? string.Empty : string.Empty;
        }
    }
}
