namespace RalteVik.Omega;

/// <summary>
/// Kind of a SwimTime record (its code, the record's first byte, in brackets).
/// </summary>
public enum SwimTimeMessageType
{
    /// <summary>E</summary>
    EventReady,

    /// <summary>H</summary>
    HeatStarted,

    /// <summary>S</summary>
    SplitTime,

    /// <summary>F</summary>
    FinishTime
}
