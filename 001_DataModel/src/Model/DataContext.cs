using System.Text;

namespace DataModel;

/// <summary>
/// The open competition. Every instance works on the same data, so a context made with the parameterless
/// constructor sees the competition that was loaded.
/// </summary>
public class DataContext
{
    private static readonly object Sync = new();
    private static CompetitionInfo competition = new();
    private static readonly IdentityList<Session> SessionList = [];
    private static readonly EventCollection EventList = [];
    private static readonly IdentityList<Heat> HeatList = [];
    private static readonly IdentityList<Category> CategoryList = [];
    private static readonly IdentityList<Club> ClubList = [];
    private static readonly IdentityList<Competitor> CompetitorList = [];
    private static readonly IdentityList<EntryIndividual> IndividualEntryList = [];
    private static readonly IdentityList<EntryRelay> RelayEntryList = [];
    private static readonly List<PointsPair> PositionPointsList = [];

    static DataContext()
    {
        Encoding.RegisterProvider(CodePagesEncodingProvider.Instance);
    }

    public CompetitionInfo Competition
    {
        get => competition;
        set => competition = value ?? throw new ArgumentNullException(nameof(value));
    }

    public IdentityList<Session> Sessions => SessionList;

    public EventCollection Events => EventList;

    public IdentityList<Heat> Heats => HeatList;

    public IdentityList<Category> Categories => CategoryList;

    public IdentityList<Club> Clubs => ClubList;

    public IdentityList<Competitor> Competitors => CompetitorList;

    public IdentityList<EntryIndividual> IndividualEntries => IndividualEntryList;

    public IdentityList<EntryRelay> RelayEntries => RelayEntryList;

    /// <summary>
    /// Points for placings, used by position scoring.
    /// </summary>
    public List<PointsPair> PositionPoints => PositionPointsList;

    /// <summary>
    /// Encoding of the text files the program reads and writes (Windows-1250, Central European).
    /// </summary>
    public Encoding DefaultEncoding => Encoding.GetEncoding(1250);

    /// <summary>
    /// Empties the competition before another one is opened.
    /// </summary>
    public void Clear()
    {
        lock (Sync)
        {
            competition = new CompetitionInfo();
            RelayEntryList.Clear();
            PositionPointsList.Clear();
            IndividualEntryList.Clear();
            CompetitorList.Clear();
            ClubList.Clear();
            HeatList.Clear();
            EventList.Clear();
            CategoryList.Clear();
            SessionList.Clear();
        }
    }
}
