/*
 * Reads per-heat result files from a folder and writes final and split times onto the matching
 * entries. LoadResults remembers the event, then loads every heat that still has an unfinished
 * entry. Each heat's file name comes from Settings, and a missing file is skipped. A file line
 * holds a lane, split times and a final time separated by spaces; the splits are spaced by the
 * remembered event's split length.
 */
using DataModel.Extensions;
using SwimMeetManager.Core.Extensions;

namespace DataModel.Stream;

public class OmegaStream(string folderPath, Settings settings) : StreamBase(settings)
{
    private readonly string folderPath = folderPath;
    /// <summary>
    /// Set by LoadResults, or by the first per-file load. LoadResult needs it to space the splits
    /// and returns null while it is unset.
    /// </summary>
    private Event? evt;

    public void LoadResults(Event @event)
    {
        evt = @event;

        if (!Directory.Exists(folderPath))
        {
            throw new SweetException("Cesta '{0}' k výsledkům nenalezena.", folderPath);
        }

        List<EntryBase> eventEntries = @event.GetEntries();
        // Only heats with at least one unfinished entry are read, so completed heats are not
        // overwritten.
        List<Heat> heats = @event.GetHeats().Where(h => eventEntries.Any(e => e.Heat?.Id == h.Id && !e.HasFinished)).ToList();

        foreach (Heat heat in heats)
        {
            LoadHeatResults(heat, eventEntries);
        }
    }

    public void LoadHeatResults(Heat heat, List<EntryBase> entries)
    {
        if (string.IsNullOrEmpty(folderPath))
        {
            return;
        }

        string fileName = Settings.GetOmegaFileName(heat);
        string filePath = Path.Combine(folderPath, fileName);

        if (!File.Exists(filePath))
        {
            return;
        }

        LoadHeatResults(heat, entries, filePath);
    }

    public void LoadHeatResults(Heat heat, List<EntryBase> entries, string filePath)
    {
        // Filled from the heat only when no event is remembered yet, so after an earlier call the
        // event set then stays in use.
        evt ??= heat.Event;

        using StreamReader reader = new(filePath);
        while (!reader.EndOfStream)
        {
            Result? result = LoadResult(reader.ReadLine());
            if (result is null)
            {
                continue;
            }

            EntryBase? entry = entries.FirstOrDefault(e => e.Heat?.Id == heat.Id && e.LineNumber == result.LineNumber);
            // Lanes with no entry in this heat, and disqualified entries, are left untouched.
            if (entry is null || entry.IsDisqualified)
            {
                continue;
            }

            entry.FinalTime = result.FinalTime;

            // Splits are replaced, not merged, so the file's list becomes the entry's full set.
            entry.SplitTimes.Clear();
            result.Splits.ForEach(s => entry.SplitTimes.Add(s));
        }
    }

    private Result? LoadResult(string? line)
    {
        if (string.IsNullOrEmpty(line) || evt is null)
        {
            return null;
        }

        // Splits on runs of spaces. E.g. with split length 50, "4. a b c" gives lane 4, splits at
        // 50 (a) and 100 (b), and final time c. A single column or a non-numeric lane yields null.
        string[] columns = line.Split([" "], StringSplitOptions.RemoveEmptyEntries);

        if (columns.Length > 1)
        {
            Result result = new();

            if (!int.TryParse(columns[0].TrimEnd('.'), out int lane))
            {
                return null;
            }

            result.LineNumber = lane;

            int splitLength = evt.GetSplitLength();
            int distance = splitLength;
            for (int i = 1; i < columns.Length - 1; i++)
            {
                Split split = new(distance, columns[i]);
                result.Splits.Add(split);

                distance += splitLength;
            }

            result.FinalTime = new(columns.Last());

            return result;
        }

        return null;
    }

    private class Result
    {
        public Result() => Splits = [];

        public int LineNumber { get; set; }

        public TimePeriod FinalTime { get; set; }

        public List<Split> Splits { get; }
    }
}
