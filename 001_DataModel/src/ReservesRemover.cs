namespace DataModel;

/// <summary>
/// Removes the reserves of the seeded events: the accepted entries no heat holds, beyond the first
/// entriesLimit of each event (in the order <see cref="Event.GetReserves"/> gives, the fastest
/// entry time first). removeEntries deletes those entries; removeCompetitors deletes the
/// competitors all of whose entries are such reserves, with their entries.
/// </summary>
public class ReservesRemover(DataContext context)
{
    /// <summary>
    /// Returns how many entries were deleted.
    /// </summary>
    public int Remove(int entriesLimit, bool removeCompetitors, bool removeEntries)
    {
        var reserves = context.Events
            .Where(e => e.EventStatus == EventStatus.Seeded)
            .SelectMany(e => e.GetReserves().Skip(Math.Max(entriesLimit, 0)))
            .ToHashSet();

        var competitors = new HashSet<Competitor>();
        if (removeCompetitors)
        {
            competitors = context.IndividualEntries
                .GroupBy(e => e.Competitor)
                .Where(g => g.All(reserves.Contains))
                .Select(g => g.Key)
                .ToHashSet();
        }

        var removed = context.IndividualEntries.RemoveAll(e => competitors.Contains(e.Competitor) || (removeEntries && reserves.Contains(e)));
        if (removeEntries)
        {
            removed += context.RelayEntries.RemoveAll(reserves.Contains);
        }

        context.Competitors.RemoveAll(competitors.Contains);
        return removed;
    }
}
