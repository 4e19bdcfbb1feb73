namespace RalteVik.Omega;

/// <summary>
/// How a time was taken (its code in the OSM6 frame in brackets).
/// </summary>
public enum TimeType
{
    /// <summary>Touch pad or start signal (A).</summary>
    AutomaticTime,

    /// <summary>Push button of a timekeeper (M).</summary>
    ManualTime
}
