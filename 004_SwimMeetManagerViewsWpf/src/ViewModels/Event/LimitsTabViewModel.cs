namespace SwimMeetManager.Views.Wpf.ViewModels.Event;

/// <summary>
/// The event screen's limits tab.
/// </summary>
public class LimitsTabViewModel : PropertyChangedNotification
{
}
