/*
 * Writes club points tables to a spreadsheet file on a worker thread. ExportAsync hands the
 * synchronous Export to Task.Run. Export creates one worksheet per ClubPointsTable, reports
 * progress around each table, and saves the file only after every table is written. ExportTable
 * fills a sheet with a title row, a header row and one row per club, and each configuration flag
 * adds a matching header and data column.
 */
using SwimMeetManager.Core.Models.Export;
using SwimMeetManager.Core.Services;
using RalteVik.OpenXml;

namespace DataModel.Excel
{
    /// <summary>
    /// What the club points export shows.
    /// </summary>
    public class ExportClubPointsConfiguration
    {
        /// <summary>
        /// Each flag adds one column to both the header row and every club row. ExportTable keeps
        /// the two aligned by testing the flags in the same order.
        /// </summary>
        public bool ShowClubName { get; set; }
        public bool ShowFinaPoints { get; set; }
        public bool ShowPositionPoints { get; set; }
        public bool ShowEntryCount { get; set; }
        public bool ShowCompetitorsCount { get; set; }
        public bool ShowAverageAge { get; set; }
    }

    /// <summary>
    /// One table of club points (ClubPointsManager's results) under its name.
    /// </summary>
    public class ClubPointsTable(string name, List<ClubPointsResult> results)
    {
        public string Name { get; } = name;
        public List<ClubPointsResult> Results { get; } = results;
    }

    /// <summary>
    /// Club points to a spreadsheet, one sheet per table: place, club and the columns the
    /// configuration asks for. Progress and cancellation as the club results export: an
    /// IndeterminateStart with the table count, ItemStart/ItemEnd per table, and Cancelled last.
    /// </summary>
    public class ClubPointsExcelExport(string filePath, ExportClubPointsConfiguration configuration, List<ClubPointsTable> tables) : IExcelExport
    {
        public async Task ExportAsync(CancellationToken token, IProgress<ExportProgress>? progress)
        {
            // The build runs on a thread-pool thread so the caller's thread stays free. Exceptions
            // thrown by Export surface through the awaited task.
            await Task.Run(() => Export(token, progress));
        }

        private void Export(CancellationToken token, IProgress<ExportProgress>? progress)
        {
            var workbook = new ExcelFile();
            progress?.Report(new ExportProgress(ExportProgressType.IndeterminateStart, tables.Count));

            // Holds the one-based position of the table, reported together with its name in
            // ItemStart and ItemEnd.
            int idx = 1;
            foreach (var clubPoints in tables)
            {
                // Cancellation is checked only between tables, so a table already started is
                // finished. On cancellation the method returns before SaveToFile, so no file is
                // written.
                if (token.IsCancellationRequested)
                {
                    progress?.Report(new ExportProgress(ExportProgressType.Cancelled, tables.Count));
                    return;
                }

                progress?.Report(new ExportProgress(ExportProgressType.ItemStart, idx, clubPoints.Name));
                // The table's name doubles as the worksheet name.
                ExportTable(workbook.AddWorksheet(clubPoints.Name), clubPoints);
                progress?.Report(new ExportProgress(ExportProgressType.ItemEnd, idx, clubPoints.Name));
                idx++;
            }

            workbook.SaveToFile(filePath);
            progress?.Report(new ExportProgress(ExportProgressType.Cancelled, tables.Count));
        }

        private void ExportTable(Worksheet worksheet, ClubPointsTable clubPoints)
        {
            var bold = new CellStyle(new Font(bold: true));
            var table = worksheet.AddTable();
            // Column 2 is narrow (12) when the full club name gets its own column and wide (40)
            // when it does not.
            worksheet.AddColumn(2).SetWidth(configuration.ShowClubName ? 12 : 40);

            var row = table.AddRow();
            row.AddCell(clubPoints.Name, new CellStyle(new Font(bold: true, size: 16)));

            // Header cells must be added in the same order as the data cells below. Adding or
            // moving a column means changing both blocks.
            row = table.AddRow();
            row.AddCell("Poř.", bold);
            row.AddCell("Klub", bold);
            if (configuration.ShowClubName)
            {
                row.AddCell("Název klubu", bold);
            }
            if (configuration.ShowFinaPoints)
            {
                row.AddCell("Body FINA", bold);
            }
            if (configuration.ShowPositionPoints)
            {
                row.AddCell("Body za umístění", bold);
            }
            if (configuration.ShowEntryCount)
            {
                row.AddCell("Počet startů", bold);
            }
            if (configuration.ShowCompetitorsCount)
            {
                row.AddCell("Počet závodníků", bold);
            }
            if (configuration.ShowAverageAge)
            {
                row.AddCell("Průměrný věk", bold);
            }

            foreach (var result in clubPoints.Results)
            {
                // The competitors who scored: the individual swimmers and the relays' members.
                var competitors = result.Entries
                    .SelectMany(e => e is EntryRelay relay ? relay.Competitors : e is EntryIndividual individual ? [individual.Competitor] : [])
                    .DistinctBy(c => c.Id)
                    .ToList();

                row = table.AddRow();
                // The place is printed as stored, with a trailing dot; for example, 3 gives "3.".
                row.AddCell($"{result.Position}.");
                row.AddCell(result.Club.ShortName);
                if (configuration.ShowClubName)
                {
                    row.AddCell(result.Club.Name);
                }
                if (configuration.ShowFinaPoints)
                {
                    row.AddCell(result.FinaPoints.ToString());
                }
                if (configuration.ShowPositionPoints)
                {
                    row.AddCell(result.PositionPoints.ToString());
                }
                if (configuration.ShowEntryCount)
                {
                    // This counts entries, so a relay counts once however many members it has.
                    row.AddCell(result.Entries.Count.ToString());
                }
                if (configuration.ShowCompetitorsCount)
                {
                    // This counts distinct competitors by Id, so a swimmer with two individual
                    // starts who also swam in a relay counts once.
                    row.AddCell(competitors.Count.ToString());
                }
                if (configuration.ShowAverageAge)
                {
                    // Averages the ages of the distinct scoring competitors, formatted with one
                    // decimal in the current culture; ages 20, 25 and 31 give 25.3. The empty
                    // check is needed because LINQ Average throws on an empty sequence.
                    row.AddCell(competitors.Count > 0 ? competitors.Average(c => c.Age).ToString("0.0") : string.Empty);
                }
            }
        }
    }
}
