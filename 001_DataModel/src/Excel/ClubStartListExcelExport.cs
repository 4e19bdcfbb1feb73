/*
 * Writes a start list for each club into an Excel workbook, with one worksheet per club named by
 * its short name. Each sheet has the club's full name as a title. Then, for every event, it writes
 * a bold event heading, one row per individual entry and a blank separating row. The nested
 * ClubEventEntries and EventEntries classes hold this grouping, and the caller fills them before
 * export.
 */
using DataModel.Data;
using SwimMeetManager.Core.Services;
using SwimMeetManager.Core.Models.Export;
using RalteVik.OpenXml;
using System.Collections.Generic;

namespace DataModel.Excel
{
    public class ClubStartListExcelExport : IExcelExport
    {
        private readonly string filePath;
        private readonly List<ClubEventEntries> clubs;
        private readonly bool exportBirthYear;
        private readonly bool exportGender;
        public ClubStartListExcelExport(string filePath, List<ClubEventEntries> clubs, bool exportBirthYear, bool exportGender)
        {
            this.filePath = filePath;
            this.clubs = clubs;
            this.exportBirthYear = exportBirthYear;
            this.exportGender = exportGender;
        }

        public async Task ExportAsync(CancellationToken token, IProgress<ExportProgress> progress)
        {
            // The token is passed to Task.Run, which only keeps the work from starting if the
            // token is already cancelled; Export itself does not check it.
            await Task.Run(Export, token);
        }

        public void Export()
        {
            var workbook = new ExcelFile();

            foreach (var club in clubs)
            {
                var worksheet = workbook.AddWorksheet(club.Club.ShortName);
                var table = worksheet.AddTable();

                // Widens the first column, which holds the titles and competitor names.
                worksheet.AddColumn(1).SetWidth(50);
                var row = table.AddRow();
                row.AddCell(club.Club.FullName, new CellStyle(new Font(bold: true, size: 18)));

                foreach (var entries in club.EventEntries)
                {
                    row = table.AddRow();
                    row.AddCell($"{entries.Event.EventNumber}) {entries.Event.Name}", new CellStyle(new Font(bold: true, size: 16)));
                    foreach (var entry in entries.Entries)
                    {
                        row = table.AddRow();
                        row.AddCell(entry.Competitor.FullName);
                        if (exportBirthYear)
                        {
                            row.AddCell(entry.Competitor.BirthYear.ToString());
                        }
                        if (exportGender)
                        {
                            row.AddCell(entry.Competitor.Gender == Gender.Female ? "Ž" : "M");
                        }
                        row.AddCell(entry.EntryTime.ToString());
                        // Accepted entries show heat/lane, and all others a dash.
                        row.AddCell(entry.IsAccepted ? $"{entry.Heat.HeatNumberText}/{entry.LineNumber}" : "-");

                    }
                    table.AddRow();
                }
            }
            workbook.SaveToFile(filePath);
        }

        public class ClubEventEntries
        {
            public List<EventEntries> EventEntries { get; } = [];

            public ClubEventEntries(Club club)
            {
                // A null club is rejected here, so Export can use Club without checking it.
                this.Club = club ?? throw new ArgumentNullException(nameof(club));
            }

            public Club Club { get; }
        }

        public class EventEntries
        {
            public List<EntryIndividual> Entries { get; } = [];

            public EventEntries(Event evt)
            {
                // Rejecting a null event lets Export read the event number and name directly.
                this.Event = evt ?? throw new ArgumentNullException(nameof(evt));
            }

            public Event Event { get; }
        }
    }
}
