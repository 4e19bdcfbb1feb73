namespace SwimMeetManager.Views.Wpf.Enums;

/// <summary>
/// Pool length; the number is the length in metres, as the points calculators pass it on.
/// </summary>
public enum Pool
{
    Short = 25,
    Long = 50
}
