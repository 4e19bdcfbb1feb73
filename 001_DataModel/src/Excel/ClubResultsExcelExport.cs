/*
 * Writes each club's meet results into an Excel workbook, either one worksheet per club or all
 * clubs stacked on one sheet, and reports progress for each club. ExportAsync runs Export on the
 * thread pool. Export walks the clubs in order and checks the cancellation token before each one,
 * then calls ExportResults, which sets column widths once per sheet and builds the club's table
 * through GetResults. GetResults writes a title row and a header row, then one row per individual
 * result and, optionally, per relay through AddEntryRow. Header and entry rows read the same
 * ExportConfiguration flags, so their columns line up only while both methods test the flags in
 * the same order.
 */
using DataModel.Data;
using DataModel.Localizations;
using SwimMeetManager.Core.Services;
using System.Collections.Generic;
using SwimMeetManager.Core.Models.Export;
using RalteVik.OpenXml;

namespace DataModel.Excel
{
    public class ClubResultsExcelExport(
        string filePath,
        ILocalizationManager localizationManager,
        ExportClubResultsConfiguration exportConfiguration,
        List<ClubResults> clubResults) : IExcelExport
    {
        private readonly string filePath = filePath;
        private readonly ILocalizationManager localizationManager = localizationManager;
        /// <summary>
        /// Read both when laying out pages and on every header and entry row, so it decides page
        /// layout, whether relays appear and which optional columns exist.
        /// </summary>
        private ExportClubResultsConfiguration ExportConfiguration { get; } = exportConfiguration;

        private List<ClubResults> ClubResults { get; } = clubResults;
        public async Task ExportAsync(CancellationToken token, IProgress<ExportProgress> progress)
        {
            // Použijeme Task.Run, aby se kód spustil na vlákně, které se nestará o syp zpráv do UI
            await Task.Run(() => Export(token, progress));
        }

        private void Export(CancellationToken token, IProgress<ExportProgress> progress)
        {
            var workbook = new ExcelFile();

            // 1. Oznámíme start (Indeterminate)
            progress.Report(new ExportProgress(ExportProgressType.IndeterminateStart, ClubResults.Count));

            // When SeparatePages is on, worksheet stays null until the loop creates one per club.
            // That is why it can be passed with the null-forgiving operator further down.
            Worksheet? worksheet = null;
            if (!ExportConfiguration.SeparatePages)
            {
                // Všechny výsledky budou na jednom listě, takže vytvoříme jeden list hned na začátku
                worksheet = workbook.AddWorksheet("Výsledky");
            }

            // Only matters on the shared sheet, where it is the row the next club's table starts
            // at. With SeparatePages every table starts at row 1 of its own sheet.
            int rowOffset = 1;
            // 2. Smyčka pro jednotlivé kluby
            int idx = 1; // Index pro report (1-based)
            foreach (var clubResult in ClubResults)
            {
                // Kontrola storna PŘED prací
                if (token.IsCancellationRequested)
                {
                    // Report zrušení (Zavře okno)
                    progress.Report(new ExportProgress(ExportProgressType.Cancelled, ClubResults.Count));
                    // Returning here means SaveToFile is not reached, so a cancelled export writes
                    // no file.
                    return; // Vyskočíme z metody
                }

                string clubName = clubResult.Club.ShortName;

                // Report: "Zpracovávám..."
                progress.Report(new ExportProgress(ExportProgressType.ItemStart, idx, clubName));
                if (ExportConfiguration.SeparatePages)
                {
                    // Each club gets its own sheet, named by the club's short name.
                    worksheet = workbook.AddWorksheet(clubName);
                }
                // --- TĚŽKÁ PRÁCE ---
                int rows = ExportResults(clubResult, worksheet!, rowOffset);
                if (!ExportConfiguration.SeparatePages)
                {
                    // A club table starting at row 1 with a title, a header and four results has 6
                    // rows, so rowOffset becomes 8 and row 7 stays blank between clubs.
                    rowOffset += rows + 1;
                }

                // Report: "Hotovo"
                progress.Report(new ExportProgress(ExportProgressType.ItemEnd, idx, clubName));

                idx++;
            }

            // Pokud bychom toto nezavolali, je soubor z jednou 0 kB!!!
            workbook.SaveToFile(filePath);

            // Konec (Zavře okno)
            progress.Report(new ExportProgress(ExportProgressType.Cancelled, ClubResults.Count));
        }

        /// <summary>
        /// Returns how many rows the club's table occupies; Export uses this to place the next
        /// table on a shared sheet.
        /// </summary>
        private int ExportResults(ClubResults results, Worksheet sheet, int firstRowIndex)
        {
            InitSheetColumns(sheet);
            var table = GetResults(results, sheet, firstRowIndex);
            return table.RowsCount;
        }

        /// <summary>
        /// Builds one club's table starting at firstRowIndex. It opens with a bold size-14 title
        /// made of the short and full club name, followed by the header row and the result rows.
        /// </summary>
        private Table GetResults(ClubResults results, Worksheet sheet, int firstRowIndex)
        {
            var table = sheet.AddTable(firstRowIndex);
            var row = table.AddRow();
            string name = results.Club.ShortName + " (" + results.Club.Name + ")";
            AddBoldCell(row, name, 14);
            AddHeaderRow(table);

            foreach (var c in results.CompetitorResults)
            {
                // i restarts for every competitor, so only a competitor's first result row carries
                // the name, birth year and gender. Their later rows leave those cells empty.
                int i = 1;
                foreach (var r in c.Results)
                {
                    AddEntryRow(table, r, i == 1);
                    i++;
                }
            }

            if (ExportConfiguration.ExportRelays)
            {
                foreach (var r in results.RelayResults)
                {
                    // Relay rows always pass true, because each relay is a separate entry with its
                    // own name.
                    AddEntryRow(table, r, true);
                }
            }

            return table;
        }

        private void InitSheetColumns(Worksheet sheet)
        {
            // On a shared sheet this runs for every club, but the guard lets only the first call
            // add columns.
            if (sheet.ColumnsCount > 0)
            {
                return;
            }
            sheet.AddColumn(1).SetWidth(50);
            sheet.AddColumn(ExportConfiguration.ShowBirthYear ? 3 : 2).SetWidth(15);
            sheet.AddColumn(ExportConfiguration.ShowGender ? 3 : 2).SetWidth(15);
        }

        private void AddHeaderRow(Table table)
        {
            int size = 12;
            var row = table.AddRow();
            AddBoldCell(row, "Jméno", size);
            if (ExportConfiguration.ShowBirthYear)
            {
                AddBoldCell(row, "RN", size);
            }
            if (ExportConfiguration.ShowGender)
            {
                AddBoldCell(row, "Pohlaví", size);
            }
            AddBoldCell(row, "Disciplína", size);
            if (ExportConfiguration.ShowEntryTime)
            {
                AddBoldCell(row, "Přihlášený čas", size);
            }
            if (ExportConfiguration.ShowHeatLane)
            {
                AddBoldCell(row, "R/D", size);
            }
            AddBoldCell(row, "Výsledný čas", size);
            if (ExportConfiguration.ShowFinaPoints)
            {
                AddBoldCell(row, "Body", size);
            }
            if (ExportConfiguration.ShowMastersPoints)
            {
                AddBoldCell(row, "Masters body", size);
            }
            if (ExportConfiguration.ShowPosition)
            {
                AddBoldCell(row, "Umístění", size);
            }
            if (ExportConfiguration.ShowImprovement)
            {
                AddBoldCell(row, "Zlepšení", size);
            }
        }

        /// <summary>
        /// The cells must follow the same order and the same flags as AddHeaderRow, so adding or
        /// moving a column means changing both methods.
        /// </summary>
        private void AddEntryRow(Table table, EntryResult result, bool isFirst)
        {
            var entry = result.Entry;
            var row = table.AddRow();
            string eventName = $"{entry.Event.EventNumber}) " + localizationManager.GetEventShortNameLocalized(entry.Event);
            // If Heat is null, the interpolation leaves the part before the slash empty, giving
            // just "/" and the lane.
            string heat = $"{entry.Heat?.HeatNumberText}/{entry.LineNumber}";
            // A disqualified entry shows the disqualification rule in place of the final time.
            string time = entry.IsDisqualified ? entry.DisqualificationRule : entry.FinalTime.ToString();
            string birthYear = string.Empty;
            string gender = string.Empty;
            string name = isFirst ? entry.EntryName : string.Empty;

            if (isFirst)
            {
                // Only individual entries have a single competitor, so relay rows keep an empty
                // birth year and gender. Any gender other than Female is written as M.
                if (entry is EntryIndividual individual)
                {
                    birthYear = individual.Competitor.BirthYear.ToString();
                    gender = individual.Competitor.Gender == Gender.Female ? "Ž" : "M";
                }
            }
            AddBoldCell(row, name);
            if (ExportConfiguration.ShowBirthYear)
            {
                AddBoldCell(row, birthYear);
            }
            if (ExportConfiguration.ShowGender)
            {
                row.AddCell(gender);
            }
            row.AddCell(eventName);
            if (ExportConfiguration.ShowEntryTime)
            {
                row.AddCell(entry.EntryTime.ToString());
            }
            if (ExportConfiguration.ShowHeatLane)
            {
                row.AddCell(heat);
            }
            AddBoldCell(row, time);
            if (ExportConfiguration.ShowFinaPoints)
            {
                row.AddCell(entry.Points.ToString());
            }
            if (ExportConfiguration.ShowMastersPoints)
            {
                row.AddCell(entry.MastersPointsValue);
            }
            if (ExportConfiguration.ShowPosition)
            {
                row.AddCell(result.PositionText);
            }
            if (ExportConfiguration.ShowImprovement)
            {
                row.AddCell(result.Improvement);
            }
        }

        /// <summary>
        /// Creates a fresh bold style for every cell, with an optional font size.
        /// </summary>
        private Cell AddBoldCell(Row row, string text, int? size = null)
        {
            var style = new CellStyle(new Font(bold: true, size: size));
            return row.AddCell(text, style);
        }
    }
}
