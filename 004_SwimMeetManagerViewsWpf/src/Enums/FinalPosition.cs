namespace SwimMeetManager.Views.Wpf.Enums;

/// <summary>
/// Which placing a result shows: in the whole event, in its category or in its birth year.
/// </summary>
public enum FinalPosition
{
    Total,
    ByCategory,
    ByYear
}
