/*
 * A session carries its number, name, date, warm-up and start times and a note. The first
 * constructor takes an existing id, while the second draws a new one from IdentityGenerator and
 * leaves the note empty. Order is the session number, which EventCollection.GetEventsSorted sorts
 * by first, so renumbering a session moves all its events.
 */
namespace DataModel;

/// <summary>
/// One part (half-day) of the competition.
/// </summary>
public class Session : IIdentity
{
    public Session(long id, int sessionNumber, string name, DateTime date, Time warmUpBegin, Time warmUpEnd, Time sessionBegin, string note)
    {
        Id = id;
        SessionNumber = sessionNumber;
        Name = name;
        Date = date;
        WarmUpBegin = warmUpBegin;
        WarmUpEnd = warmUpEnd;
        SessionBegin = sessionBegin;
        // A null note is stored as an empty string.
        Note = note ?? string.Empty;
    }

    public Session(int sessionNumber, string name, DateTime date, Time warmUpBegin, Time warmUpEnd, Time sessionBegin)
        : this(IdentityGenerator.NextId(), sessionNumber, name, date, warmUpBegin, warmUpEnd, sessionBegin, string.Empty)
    {
    }

    public long Id { get; }
    public int SessionNumber { get; set; }
    public string Name { get; set; }
    public DateTime Date { get; set; }
    public Time WarmUpBegin { get; set; }
    public Time WarmUpEnd { get; set; }
    public Time SessionBegin { get; set; }
    public string Note { get; set; }
    public int Position { get; set; }
    public string BlockName { get; set; } = string.Empty;

    /// <summary>
    /// Sessions follow each other by their number.
    /// </summary>
    public int Order => SessionNumber;

    public override string ToString() => Name;
}
