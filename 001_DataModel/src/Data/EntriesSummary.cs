namespace DataModel.Data;

/// <summary>
/// Entry counts of every club, with their totals, for one category or for all (no category).
/// </summary>
public class EntriesSummary
{
    public EntriesSummary(List<ClubSummary> summaries, ClubSummary totalSummary, Category? category)
    {
        Summaries = summaries;
        TotalSummary = totalSummary;
        Category = category;
    }

    public List<ClubSummary> Summaries { get; }
    public ClubSummary TotalSummary { get; }
    public Category? Category { get; }
}

public class ClubSummary
{
    /// <summary>
    /// Null in the totals row.
    /// </summary>
    public Club? Club { get; set; }
    public int TotalCompetitors { get; set; }
    public int MaleCompetitors { get; set; }
    public int FemaleCompetitors { get; set; }
    public int TotalEntries { get; set; }
    public int MaleEntries { get; set; }
    public int FemaleEntries { get; set; }
    public int AcceptedTotalCompetitors { get; set; }
    public int AcceptedMaleCompetitors { get; set; }
    public int AcceptedFemaleCompetitors { get; set; }
    public int AcceptedTotalEntries { get; set; }
    public int AcceptedMaleEntries { get; set; }
    public int AcceptedFemaleEntries { get; set; }
    public int TotalFee { get; set; }
}

/// <summary>
/// What the club results export shows.
/// </summary>
public class ExportClubResultsConfiguration
{
    public bool ExportRelays { get; set; }
    public bool SeparatePages { get; set; }
    public bool ShowBirthYear { get; set; }
    public bool ShowEntryTime { get; set; }
    public bool ShowFinaPoints { get; set; }
    public bool ShowGender { get; set; }
    public bool ShowHeatLane { get; set; }
    public bool ShowImprovement { get; set; }
    public bool ShowMastersPoints { get; set; }
    public bool ShowPosition { get; set; }
}
