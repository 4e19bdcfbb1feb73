namespace SwimMeetManager.Views.Wpf.Enums;

public enum EventType
{
    Heat,
    Semifinal,
    Final
}
