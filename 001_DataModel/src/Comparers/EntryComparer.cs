/*
 * Provides an IComparer for sorting entries in one of three orders, chosen once at construction;
 * null entries always sort after non-null ones.
 */
namespace DataModel.Comparers;

/// <summary>
/// Orders entries by entry time (entries without a time last), by heat and lane, or by points (highest first).
/// </summary>
public class EntryComparer : IComparer<EntryBase>
{
    public enum SortType
    {
        ByEntryTime,
        ByHeatLine,
        ByPoints
    }

    private readonly SortType sortType;

    public EntryComparer(SortType sortType)
    {
        this.sortType = sortType;
    }

    public int Compare(EntryBase? x, EntryBase? y)
    {
        if (x == null || y == null)
        {
            // Two nulls compare as equal. A null x returns 1 and a null y returns -1, which pushes
            // nulls to the end.
            return x == null ? (y == null ? 0 : 1) : -1;
        }

        switch (sortType)
        {
            case SortType.ByHeatLine:
                // An entry without a heat takes int.MaxValue, so it comes after every seeded
                // entry. Within the same heat, the lane decides.
                var heat = (x.Heat?.HeatNumber ?? int.MaxValue).CompareTo(y.Heat?.HeatNumber ?? int.MaxValue);
                return heat != 0 ? heat : x.LineNumber.CompareTo(y.LineNumber);
            case SortType.ByPoints:
                // The arguments are swapped so that higher points come first.
                return y.Points.CompareTo(x.Points);
            default:
                return EntryTimeKey(x).CompareTo(EntryTimeKey(y));
        }
    }

    /// <summary>
    /// A zero or negative time becomes decimal.MaxValue, so times 62.5 and 0 sort as 62.5 first and
    /// the untimed entry last.
    /// </summary>
    private static decimal EntryTimeKey(EntryBase entry) => entry.EntryTime.Time > 0 ? entry.EntryTime.Time : decimal.MaxValue;
}
