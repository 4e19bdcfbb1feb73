namespace DataModel;

public interface IIdentity
{
    long Id { get; }
}

/// <summary>
/// Hands out ids for objects made in the program; they start from the clock, so they do not meet the ids of a loaded file.
/// </summary>
public static class IdentityGenerator
{
    private static long lastId = DateTime.UtcNow.Ticks;

    public static long NextId() => Interlocked.Increment(ref lastId);
}

/// <summary>
/// A list of objects with ids.
/// </summary>
public class IdentityList<T> : List<T> where T : class, IIdentity
{
    public IdentityList()
    {
    }

    public IdentityList(IEnumerable<T> items) : base(items)
    {
    }

    public T? TryFind(long id) => this.FirstOrDefault(x => x != null && x.Id == id);

    public T? Find(long id) => TryFind(id);
}

/// <summary>
/// The events of a competition.
/// </summary>
public class EventCollection : IdentityList<Event>
{
    /// <summary>
    /// Events in session order, then in their order within the session.
    /// </summary>
    public IEnumerable<Event> GetEventsSorted() => this.OrderBy(e => e.Session?.Order ?? 0).ThenBy(e => e.Order).ThenBy(e => e.EventNumber);
}
