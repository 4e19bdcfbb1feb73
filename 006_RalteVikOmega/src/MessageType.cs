namespace RalteVik.Omega;

/// <summary>
/// State of the race that an OSM6 information reports (its code in the frame in brackets).
/// </summary>
public enum MessageType
{
    /// <summary>Heat is ready, not started (R).</summary>
    Ready,

    /// <summary>Race is running (O).</summary>
    Online,

    /// <summary>Results are official (E).</summary>
    OfficialEnd,

    /// <summary>Results of a previous heat shown again (P).</summary>
    PreviousResults,

    /// <summary>Results of a previous heat from the backup timing (B).</summary>
    PreviousResultsBackup
}
