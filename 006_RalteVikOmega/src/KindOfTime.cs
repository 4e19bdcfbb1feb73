namespace RalteVik.Omega;

/// <summary>
/// What a time stands for (its code in the OSM6 frame in brackets).
/// </summary>
public enum KindOfTime
{
    /// <summary>Start of the heat (S).</summary>
    Start,

    /// <summary>Intermediate time at the end of a lap (I).</summary>
    SplitTime,

    /// <summary>Finish time (F).</summary>
    Finish,

    /// <summary>Reaction time on the start block (R).</summary>
    ReactionTime,

    /// <summary>Relay take-over time (T).</summary>
    TakeOverTime
}
