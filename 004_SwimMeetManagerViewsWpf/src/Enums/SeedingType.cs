namespace SwimMeetManager.Views.Wpf.Enums;

/// <summary>
/// How an event's heats are seeded: by entry times, in blocks, or the FINA way (the fastest in the
/// last heats, FinaHeatsCount of them).
/// </summary>
public enum SeedingType
{
    Normal,
    Blocks,
    Fina
}
