namespace SwimMeetManager.Views.Wpf.Enums;

public enum DistanceType
{
    Individual,
    Relay
}
