namespace SwimMeetManager.Views.Wpf.Enums;

public enum ResultsGrouping
{
    All,
    ByCategory,
    ByHeat,
    ByYear
}
