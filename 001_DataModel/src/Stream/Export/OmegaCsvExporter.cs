/*
 * Writes competition data as semicolon-separated text for the Omega timing system: a seven-line
 * header, twelve blank lines, then one row per entry of the chosen events. The three public
 * methods decide which events go out (all, seeded or finished, finished only) and whether the time
 * column carries the final time or the entry time. ExportData orders each event's entries by its
 * status and gives equal consecutive final times a shared position. GetOmegaResult formats each
 * row and may append a row with the first relay swimmer's leg. The text is encoded with the
 * context's default encoding and written in one step.
 */
using DataModel.Comparers;
using DataModel.Extensions;
using SwimMeetManager.Services;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;

namespace DataModel.Stream.Export
{
    /// <summary>
    /// Exportér do CSV souboru pro import do vyhodnocovacího systému Omega
    /// </summary>
    public class OmegaCsvExporter
    {
        #region Constants and Fields

        protected static readonly char ColumnSeparator = ';';

        private readonly DataContext context;

        #endregion

        #region Properties

        private CompetitionInfo Competition => context.Competition;

        #endregion

        public OmegaCsvExporter(DataContext context)
        {
            this.context = context;
        }

        /// <summary>
        /// Exportuje prezentační data
        /// </summary>
        /// <param name="filePath">Cesta k výstupnímu souboru</param>
        public void ExportOmegaEntries(string filePath)
        {
            var events = context.Events.GetEventsSorted().ToList();
            // A null club filter exports every club; false puts entry times, not final times, into
            // the time column.
            ExportData(filePath, null, events, false);
        }

        /// <summary>
        /// Exportuje nasazovací data
        /// </summary>
        /// <param name="filePath">Cesta k výstupnímu souboru</param>
        public void ExportOmegaSeeding(string filePath)
        {
            var events = context.Events.GetEventsSorted().Where(x => x.EventStatus == EventStatus.Seeded || x.EventStatus == EventStatus.Finished).ToList();
            ExportData(filePath, null, events, false);
        }

        /// <summary>
        /// Exports finished events only; clubs limits the written rows to entries of those clubs.
        /// </summary>
        public void ExportOmegaResults(string filePath, List<Club> clubs)
        {
            var events = context.Events.GetEventsSorted().Where(x => x.EventStatus == EventStatus.Finished).ToList();
            ExportData(filePath, clubs, events, true);
        }

        private void ExportData(string filePath, List<Club> clubs, List<Event> events, bool exportFinalTime)
        {
            var sb = new StringBuilder();
            // Header lines in fixed order: online id, title, start date, city, pool length, export
            // timestamp, then a timing code that is C only for automatic timing and R for every
            // other mode.
            sb.AppendLine(Competition.OnlineId);
            sb.AppendLine(Competition.Title);
            sb.AppendLine(Competition.DateSince.ToString("dd.MM.yyyy"));
            sb.AppendLine(Competition.City);
            sb.AppendLine(Competition.PoolLength.ToString());
            sb.AppendLine(DateTime.Now.ToString("dd.MM.yyyy HH:mm"));
            sb.AppendLine(Competition.Timing == Timing.Automatic ? "C" : "R");

            WriteEmptyRows(sb, 12);

            // linePosition is the row's ordinal within the event, eventLinePosition is the
            // position shared by a run of equal final times, and lastTime is the previous entry's
            // final time.
            int eventLinePosition = 1;
            int linePosition = 1;
            decimal lastTime = 0M;
            foreach (var evt in events)
            {
                // Withdrawn entries are removed here for the Created and Seeded orderings.
                var entries = evt.GetEntries().Where(x => !x.Withdrawn).ToList();

                switch (evt.EventStatus)
                {
                    case EventStatus.Created:
                        entries.Sort(new EntryComparer(EntryComparer.SortType.ByEntryTime));
                        break;

                    case EventStatus.Seeded:
                        entries.Sort(new EntryComparer(EntryComparer.SortType.ByHeatLine));
                        break;

                    default:
                        // Any other status takes its rows and order entirely from GetResults for
                        // the competition type, replacing the list built above.
                        entries = evt.GetResults(Competition.CompetitionType);
                        break;
                }

                foreach (var entry in entries)
                {
                    var position = eventLinePosition;
                    // Ties share a position: final times 60.1, 60.1 and 61.0 give positions 1, 1
                    // and 3, because an unchanged time keeps eventLinePosition while linePosition
                    // keeps counting. Entries whose final time is still 0 all share position 1
                    // within an event.
                    if (lastTime != entry.FinalTime.Time)
                    {
                        position = linePosition;
                        eventLinePosition = linePosition;
                    }

                    // The club filter only hides rows; skipped entries still advance linePosition,
                    // so written positions match the ranking of the full event.
                    if (clubs == null || clubs.Contains(entry.Club))
                    {
                        sb.AppendLine(GetOmegaResult(entry, position, exportFinalTime));
                    }

                    linePosition++;
                    lastTime = entry.FinalTime.Time;
                }

                // The counters reset per event, so each event starts its ranking at 1.
                lastTime = 0M;
                linePosition = 1;
                eventLinePosition = 1;
            }

            var bytes = context.DefaultEncoding.GetBytes(sb.ToString());
            // The whole file is written at once, replacing any existing file at that path.
            File.WriteAllBytes(filePath ?? string.Empty, bytes);
        }

        private string GetTimingShortName(Timing timing)
        {
            switch (timing)
            {
                case Timing.Manual:
                    return "R";

                case Timing.Automatic:
                    return "C";

                case Timing.Semiautomatic:
                    return "P";

                default:
                    return string.Empty;
            }
        }

        private string GetOmegaResult(EntryBase entry, int position, bool exportFinalTime)
        {
            var evt = entry.Event;
            EntryRelay relay = null;
            string lastName = string.Empty,
                firstName = string.Empty,
                birthYear = string.Empty,
                gender = string.Empty,
                team = string.Empty;

            // The relay swimmer columns default to a single space and are filled only for relay
            // entries.
            string firstplave = " ";
            string secondplave = " ";
            string thirdplave = " ";
            string fourthplave = " ";


            // Points appear only for finished entries in a results export, and heat and lane only
            // for accepted entries; otherwise each is 0.
            string points = (entry.HasFinished && exportFinalTime) ? entry.Points.ToString() : "0";
            string heat = entry.IsAccepted ? entry.Heat.HeatNumberText : "0";
            string line = entry.IsAccepted ? entry.LineNumber.ToString() : "0";
            // A zero entry time is written as 99:99,99.
            string entryTime = entry.EntryTime.Time == 0.0M ? "99:99,99" : entry.EntryTime.ToString();
            // Unfinished entries fall back to the entry time, formatted without TimeAccuracy.
            string finalTime = entry.HasFinished ? entry.FinalTime.ToString(Competition.TimeAccuracy) : entry.EntryTime.ToString();

            // A split column is written only for a finished, non-disqualified entry that has a
            // split at that distance.
            string split50 = entry.HasFinished && !entry.IsDisqualified && entry.SplitTimes[50] != null ? entry.SplitTimes[50].Time.ToString(Competition.TimeAccuracy) : string.Empty;
            string split100 = entry.HasFinished && !entry.IsDisqualified && entry.SplitTimes[100] != null ? entry.SplitTimes[100].Time.ToString(Competition.TimeAccuracy) : string.Empty;
            string split200 = entry.HasFinished && !entry.IsDisqualified && entry.SplitTimes[200] != null ? entry.SplitTimes[200].Time.ToString(Competition.TimeAccuracy) : string.Empty;
            string split400 = entry.HasFinished && !entry.IsDisqualified && entry.SplitTimes[400] != null ? entry.SplitTimes[400].Time.ToString(Competition.TimeAccuracy) : string.Empty;
            string split800 = entry.HasFinished && !entry.IsDisqualified && entry.SplitTimes[800] != null ? entry.SplitTimes[800].Time.ToString(Competition.TimeAccuracy) : string.Empty;

            // For stroke short name PZ the split columns are trimmed by distance: 200 keeps only
            // the 50 split, 400 keeps 50 and 100, and every other distance clears all five.
            if (entry.Event.Stroke.ShortName == "PZ")
            {
                if (entry.Event.Distance.Length == 200)
                {
                    split100 = "";
                    split200 = "";
                    split400 = "";
                    split800 = "";
                }
                else if (entry.Event.Distance.Length == 400)
                {
                    split200 = "";
                    split400 = "";
                    split800 = "";
                }
                else
                {
                    split50 = "";
                    split100 = "";
                    split200 = "";
                    split400 = "";
                    split800 = "";
                }
            }

            // Disqualification overrides the earlier values: points 0, final time 99:99,99 and
            // position 0, whatever the tie logic assigned; the entry time itself is left
            // unchanged.
            if (entry.IsDisqualified)
            {
                points ="0";
                finalTime = "99:99,99";
                position = 0;
            }



            if (entry is EntryIndividual)
            {
                var individualEntry = (EntryIndividual)entry;
                // Individual rows upper-case the last name with the invariant culture and take
                // first name, birth year, gender and club from the competitor.
                lastName = individualEntry.Competitor.LastName.ToUpperInvariant();
                firstName = individualEntry.Competitor.FirstName;
                birthYear = individualEntry.Competitor.BirthYear.ToString();
                gender = individualEntry.Competitor.Gender.GetShortNameInvariant();
                team = individualEntry.Competitor.Club.ShortName;
            }
            else if (entry is EntryRelay)
            {
                // Relay rows use the relay name as last name, leave first name and birth year
                // empty, and list up to four swimmers as "LASTNAME FirstName Year"; missing
                // swimmers stay a single space.
                relay = (EntryRelay)entry;
                lastName = relay.Name;
                gender = relay.Gender.GetShortNameInvariant();
                team = relay.Club.ShortName;
                firstplave = relay.Competitors.Length > 0 ? $"{relay.Competitors[0].LastName.ToUpper()} {relay.Competitors[0].FirstName} {relay.Competitors[0].BirthYear}" : " ";
                secondplave = relay.Competitors.Length > 1 ? $"{relay.Competitors[1].LastName.ToUpper()} {relay.Competitors[1].FirstName} {relay.Competitors[1].BirthYear}" : " ";
                thirdplave = relay.Competitors.Length > 2 ? $"{relay.Competitors[2].LastName.ToUpper()} {relay.Competitors[2].FirstName} {relay.Competitors[2].BirthYear}" : " ";
                fourthplave = relay.Competitors.Length > 3 ? $"{relay.Competitors[3].LastName.ToUpper()} {relay.Competitors[3].FirstName} {relay.Competitors[3].BirthYear}" : " ";

            }

            // Column order is fixed: event number, distance plus CSTV stroke code, position, last
            // and first name, birth year, gender, club, time, points, heat, lane, session date,
            // five splits and four relay swimmers.
            var omegaRow = new CsvRow();
            omegaRow.Add(evt.EventNumber);
            omegaRow.AddText(evt.Distance.Name + evt.Stroke.CstvShortName);
            omegaRow.Add(position);
            omegaRow.AddText(lastName);
            omegaRow.AddText(firstName);
            omegaRow.AddText(birthYear);
            omegaRow.AddText(gender);
            omegaRow.AddText(team);
            // In final-time exports finalTime already holds the entry time for unfinished entries
            // and 99:99,99 for disqualified ones.
            omegaRow.Add(exportFinalTime ? finalTime : entryTime);
            omegaRow.Add(points);
            omegaRow.Add(heat);
            omegaRow.Add(line);
            omegaRow.Add(evt.Session.Date, "dd.MM.yyyy");
            omegaRow.AddText(split50);
            omegaRow.AddText(split100);
            omegaRow.AddText(split200);
            omegaRow.AddText(split400);
            omegaRow.AddText(split800);
            omegaRow.AddText(firstplave);
            omegaRow.AddText(secondplave);
            omegaRow.AddText(thirdplave);
            omegaRow.AddText(fourthplave);

            string result = omegaRow.GetLine(ColumnSeparator);

            // Finished, non-disqualified relays that are not mixed get the first leg's split: for
            // an event with Length 400 and SectionCount 4, secCis is 100 and the split at 100 is
            // looked up.
            if (relay != null && relay.HasFinished && !relay.IsDisqualified && relay.Gender != Gender.Mix)
            {
                int secCis = evt.Distance.Length / evt.Distance.SectionCount;
                var split = relay.SplitTimes[secCis];

                if (split != null)
                {
                    // The extra line is added only when that split has a positive time and the
                    // relay lists at least one swimmer; it is joined with CRLF inside the returned
                    // string, so the caller's AppendLine still ends it.
                    if (split.Time.Time > 0 && relay.Competitors.Any())
                        result = result + "\r\n" + GetRelayCompetitorResult(relay, split);
                }
            }
            return result;
        }

        /// <summary>
        /// Builds the first-leg row in the same column layout, with 999 as the event number and
        /// blanks for position, points, heat and lane.
        /// </summary>
        private string GetRelayCompetitorResult(EntryRelay relay, Split split)
        {
            var compet = relay.Competitors.First();
            int dist = split.Distance;

            // Only splits shorter than the leg distance are written, so a 100 m leg carries just
            // the 50 split and a 50 m leg none.
            string split50 = relay.HasFinished && !relay.IsDisqualified && relay.SplitTimes[50] != null && dist > 50 ? relay.SplitTimes[50].Time.ToString(Competition.TimeAccuracy) : string.Empty;
            string split100 = relay.HasFinished && !relay.IsDisqualified && relay.SplitTimes[100] != null && dist > 100 ? relay.SplitTimes[100].Time.ToString(Competition.TimeAccuracy) : string.Empty;
            string split200 = relay.HasFinished && !relay.IsDisqualified && relay.SplitTimes[200] != null && dist > 200 ? relay.SplitTimes[200].Time.ToString(Competition.TimeAccuracy) : string.Empty;
            string split400 = relay.HasFinished && !relay.IsDisqualified && relay.SplitTimes[400] != null && dist > 400 ? relay.SplitTimes[400].Time.ToString(Competition.TimeAccuracy) : string.Empty;
            string split800 = relay.HasFinished && !relay.IsDisqualified && relay.SplitTimes[800] != null && dist > 800 ? relay.SplitTimes[800].Time.ToString(Competition.TimeAccuracy) : string.Empty;

            var omegaRow = new CsvRow();
            omegaRow.Add(999);
            // The stroke column shows the leg distance and the CSTV code, with O replaced by Z.
            omegaRow.AddText($"{dist} {(relay.Event.Stroke.CstvShortName.Equals("O", StringComparison.OrdinalIgnoreCase) ? "Z" : relay.Event.Stroke.CstvShortName)}");
            omegaRow.Add(" ");
            omegaRow.AddText(compet.LastName.ToUpper());
            omegaRow.AddText(compet.FirstName);
            omegaRow.AddText(compet.BirthYear.ToString());
            omegaRow.AddText(compet.Gender.GetShortNameInvariant());
            omegaRow.AddText(compet.Club.ShortName);
            omegaRow.AddText(split.Time.ToString(Competition.TimeAccuracy));
            omegaRow.Add(" ");
            omegaRow.Add(" ");
            omegaRow.Add(" ");
            omegaRow.Add(relay.Event.Session.Date, "dd.MM.yyyy");
            omegaRow.AddText(split50);
            omegaRow.AddText(split100);
            omegaRow.AddText(split200);
            omegaRow.AddText(split400);
            omegaRow.AddText(split800);
            // The relay swimmer columns stay empty on this row.
            omegaRow.AddText("");
            omegaRow.AddText("");
            omegaRow.AddText("");
            omegaRow.AddText("");
            return omegaRow.GetLine(ColumnSeparator);
        }

        private static void WriteEmptyRows(StringBuilder sb, int rowsCount)
        {
            if (sb == null)
            {
                throw new ArgumentNullException("sb");
            }

            for (int i = 0; i < rowsCount; i++)
            {
                sb.AppendLine();
            }
        }
    }

}
