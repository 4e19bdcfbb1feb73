/*
 * Holds the settings of the competition as a whole; a new instance has PoolLength 25, 6 lanes
 * starting at lane 1, split length 50, and all three dates set to the day it is created.
 */
namespace DataModel;

/// <summary>
/// The competition's own data: title, place, dates, pool, fees and timing.
/// </summary>
public class CompetitionInfo
{
    public string OnlineId { get; set; } = string.Empty;
    public string Title { get; set; } = string.Empty;
    public string Club { get; set; } = string.Empty;
    public string Address { get; set; } = string.Empty;
    public string City { get; set; } = string.Empty;
    public DateTime DateSince { get; set; } = DateTime.Today;
    public DateTime DateTo { get; set; } = DateTime.Today;
    public DateTime DateDeadline { get; set; } = DateTime.Today;
    public int PoolLength { get; set; } = 25;
    public int Lines { get; set; } = 6;
    public int LineOffset { get; set; }
    public int FirstLine { get; set; } = 1;
    /// <summary>
    /// Last fallback of Event.GetSplitLength when neither the event nor its distance gives a
    /// length.
    /// </summary>
    public int SplitLength { get; set; } = 50;
    public int TimeAccuracy { get; set; } = 2;
    public Timing Timing { get; set; }
    public CompetitionType CompetitionType { get; set; } = CompetitionType.Fina;
    public ResultLoadType ResultLoadType { get; set; }
    public int FeeClub { get; set; }
    public int FeeIndividual { get; set; }
    public int FeeCompetitor { get; set; }
    public int FeeRelay { get; set; }
    public bool FeeFinals { get; set; }
    public bool FeeOnlyAccepted { get; set; }
    /// <summary>
    /// Unlike the other texts, these may be null.
    /// </summary>
    public string? ContactPerson { get; set; }
    public string? Phone { get; set; }
    public string? Email { get; set; }
}
