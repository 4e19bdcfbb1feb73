/*
 * Applies timing results from the fixed file LstRslt.txt in a given folder to seeded events in the
 * data context. Each semicolon-separated line becomes a ResultItem. The list is sorted by event,
 * lap, heat and lane before being applied, so within an event lower laps are handled first. Each
 * item is matched to an event by number, to a heat by zero-based index and to an entry by lane.
 * Depending on status and lap, it then sets a disqualification, the final time, a split or the
 * reaction time.
 */
using DataModel.Extensions;
using SwimMeetManager.Core.Extensions;

namespace DataModel.Stream;

public class QuantumParser(DataContext context)
{
    private readonly DataContext context = context;

    public void LoadResults(string directory)
    {
        // A missing folder or a missing results file throws; nothing is applied.
        if (!Directory.Exists(directory))
        {
            throw new DirectoryNotFoundException("Složka " + directory + " nenalezena!");
        }

        string filePath = Path.Combine(directory, "LstRslt.txt");
        if (!File.Exists(filePath))
        {
            throw new FileNotFoundException("Neexistuje soubor s výsledky!");
        }

        List<ResultItem> results = GetResults(filePath);
        results.Sort(new ResultComparer());
        ParseResults(results);
    }

    private List<ResultItem> GetResults(string filePath)
    {
        List<ResultItem> results = [];

        using StreamReader reader = new(filePath);
        while (!reader.EndOfStream)
        {
            ResultItem? result = ResultItem.Parse(reader.ReadLine());
            // Lines that do not parse are skipped.
            results.AddIf(result!, result is not null);
        }

        return results;
    }

    private void ParseResults(List<ResultItem> results)
    {
        foreach (ResultItem result in results)
        {
            ParseResult(result);
        }
    }

    private void ParseResult(ResultItem result)
    {
        Event? evt = context.Events.FirstOrDefault(e => e.EventNumber == result.EventId);
        // Only Seeded events accept results. Unknown event numbers are ignored.
        if (evt is null || evt.EventStatus != EventStatus.Seeded)
        {
            return;
        }

        // The file numbers heats from 0 while heats here start at 1, e.g. file heat 0 is heat 1.
        Heat? heat = context.Heats.FirstOrDefault(h => h.Event.Id == evt.Id && h.HeatNumber == result.Heat + 1);
        if (heat is null)
        {
            return;
        }

        List<EntryBase> entries = heat.GetEntries();
        // A heat whose entries have all finished takes no more results.
        if (entries.All(e => e.HasFinished))
        {
            return;
        }

        EntryBase? entry = entries.FirstOrDefault(e => e.LineNumber == result.Lane);
        if (entry is null || entry.IsDisqualified)
        {
            return;
        }

        // Status 128 marks a disqualification. The entry is flagged, and the row sets no time.
        if (result.Disqualified)
        {
            entry.DisqualificationRule = "DSQ";
            entry.DisqualificationReason = "DSQ";
            return;
        }

        // A lap equal to the event distance gives the final time. A lap between 0 and the distance
        // is a split, added or replaced at that mark. Lap 0 carries the reaction text when
        // present. A lap past the distance does nothing.
        if (evt.Distance.Length == result.Lap)
        {
            entry.FinalTime = new(result.Time);
        }
        else if (result.Lap > 0 && result.Lap < evt.Distance.Length)
        {
            entry.SplitTimes.AddOrReplace(new(result.Lap, result.Time));
        }
        else if (result.Lap == 0 && result.ReactionResult is not null)
        {
            entry.ReactionTime = result.ReactionResult;
        }
    }

    private class ResultComparer : IComparer<ResultItem>
    {
        /// <summary>
        /// Orders by event, then lap, then heat, then lane. Null items compare as equal.
        /// </summary>
        public int Compare(ResultItem? x, ResultItem? y)
        {
            if (x is null || y is null)
            {
                return 0;
            }

            int eventCompare = x.EventId.CompareTo(y.EventId);
            int lapCompare = x.Lap.CompareTo(y.Lap);
            int heatCompare = x.Heat.CompareTo(y.Heat);
            int laneCompare = x.Lane.CompareTo(y.Lane);

            if (eventCompare != 0)
            {
                return eventCompare;
            }
            else if (lapCompare != 0)
            {
                return lapCompare;
            }
            else if (heatCompare != 0)
            {
                return heatCompare;
            }
            else
            {
                return laneCompare;
            }
        }
    }

    private class ResultItem
    {
        public int EventId { get; set; }

        public int Round { get; set; }

        public int Heat { get; set; }

        public int Lap { get; set; }

        public int Lane { get; set; }

        public bool Disqualified { get; set; }

        public int Rank { get; set; }

        public decimal Time { get; set; }

        public string? ResultText { get; set; }

        public string? Mod { get; set; }

        public string? BabkupTime { get; set; }

        public string? BabkupResult { get; set; }

        public string? BabkupMod { get; set; }

        public int ReactionTime { get; set; }

        public string? ReactionResult { get; set; }

        public string? ReactionMod { get; set; }

        /// <summary>
        /// Needs at least 8 semicolon-separated columns: 0 event, 1 round, 2 heat, 3 lap, 4 lane, 5
        /// status, 6 rank, 7 time in milliseconds. Column 14, when present, is the reaction text.
        /// </summary>
        public static ResultItem? Parse(string? line)
        {
            if (string.IsNullOrEmpty(line))
            {
                return null;
            }

            string[] cs = line.Split(';');
            if (cs.Length < 8)
            {
                return null;
            }

            ResultItem item = new()
            {
                EventId = GetNumber(cs, 0),
                Round = GetNumber(cs, 1),
                Heat = GetNumber(cs, 2),
                Lap = GetNumber(cs, 3),
                Lane = GetNumber(cs, 4)
            };

            int status = GetNumber(cs, 5);
            item.Rank = GetNumber(cs, 6);
            int time = GetNumber(cs, 7);
            item.ReactionResult = GetText(cs, 14);
            item.Disqualified = status == 128;
            // Milliseconds become seconds rounded to two places, e.g. 61234 → 61.234 → 61.23.
            double ms = TimeSpan.FromMilliseconds(time).TotalSeconds;
            item.Time = (decimal)Math.Round(ms, 2);

            return item;
        }

        /// <summary>
        /// A missing column or non-numeric text reads as 0.
        /// </summary>
        private static int GetNumber(string[] columns, int index)
        {
            if (index < columns.Length)
            {
                return GetValue(columns[index]);
            }

            return 0;
        }

        /// <summary>
        /// A missing column gives null; surrounding double quotes are removed.
        /// </summary>
        private static string? GetText(string[] columns, int index)
        {
            if (index >= columns.Length)
            {
                return null;
            }

            return columns[index].Trim('"');
        }

        private static int GetValue(string text)
        {
            if (!int.TryParse(text, out int value))
            {
                value = 0;
            }

            return value;
        }
    }

}
