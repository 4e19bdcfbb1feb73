namespace SwimMeetManager.Views.Wpf.Enums;

public enum Gender
{
    Male,
    Female,
    Mix
}
