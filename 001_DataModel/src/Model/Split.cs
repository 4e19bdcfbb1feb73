using System.Collections;

namespace DataModel;

/// <summary>
/// Time at a distance within a swim.
/// </summary>
public class Split
{
    public Split(int distance, TimePeriod time)
    {
        Distance = distance;
        Time = time;
    }

    /// <summary>
    /// Empty text gives a zero time.
    /// </summary>
    public Split(int distance, string time) : this(distance, new TimePeriod(time))
    {
    }

    public Split(int distance, decimal time) : this(distance, new TimePeriod(time))
    {
    }

    public int Distance { get; set; }
    public TimePeriod Time { get; set; }
}

/// <summary>
/// Splits of one entry, kept in distance order; the indexer takes a distance, not a position.
/// </summary>
public class SplitCollection : IEnumerable<Split>
{
    private readonly List<Split> splits = [];

    public int Count => splits.Count;

    /// <summary>
    /// The split at the distance, or null.
    /// </summary>
    public Split? this[int distance] => splits.FirstOrDefault(s => s.Distance == distance);

    public void Add(Split split)
    {
        splits.Add(split);
        splits.Sort((a, b) => a.Distance.CompareTo(b.Distance));
    }

    public void AddOrReplace(Split split)
    {
        splits.RemoveAll(s => s.Distance == split.Distance);
        Add(split);
    }

    public bool TryGetSplit(int distance, out Split? split)
    {
        split = this[distance];
        return split != null;
    }

    public void Clear() => splits.Clear();

    public IEnumerator<Split> GetEnumerator() => splits.GetEnumerator();

    IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
}
