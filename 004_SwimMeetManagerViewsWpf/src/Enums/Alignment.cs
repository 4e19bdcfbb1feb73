namespace SwimMeetManager.Views.Wpf.Enums;

public enum Alignment
{
    Left,
    Center,
    Right
}
