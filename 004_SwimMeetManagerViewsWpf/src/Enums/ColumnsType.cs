namespace SwimMeetManager.Views.Wpf.Enums;

/// <summary>
/// Number of columns on a printed page.
/// </summary>
public enum ColumnsType
{
    One = 1,
    Two = 2
}
