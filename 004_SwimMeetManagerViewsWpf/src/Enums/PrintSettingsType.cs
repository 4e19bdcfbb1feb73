namespace SwimMeetManager.Views.Wpf.Enums;

/// <summary>
/// Each event's own print settings, or the ones chosen on the screen (Custom).
/// </summary>
public enum PrintSettingsType
{
    Default,
    Custom
}
