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
    private static readonly List<PointsClubSettings> ClubPointsList = [];
    private static readonly List<PointsIndividualSettings> IndividualPointsList = [];
    private static readonly List<PageSetting> PageSettingList = [];
    private static readonly List<Referee> RefereeList = [];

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
    /// The club points and individual points definitions made in the editors.
    /// </summary>
    public List<PointsClubSettings> ClubPointsSettings => ClubPointsList;

    public List<PointsIndividualSettings> IndividualPointsSettings => IndividualPointsList;

    /// <summary>
    /// The print layouts of the competition: diploma layouts and page layouts of the other printouts.
    /// </summary>
    public List<PageSetting> PageSettings => PageSettingList;

    public List<Referee> Referees => RefereeList;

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
            ClubPointsList.Clear();
            IndividualPointsList.Clear();
            PageSettingList.Clear();
            RefereeList.Clear();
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
