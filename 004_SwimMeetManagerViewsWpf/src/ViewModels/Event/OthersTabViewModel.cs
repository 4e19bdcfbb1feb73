namespace SwimMeetManager.Views.Wpf.ViewModels.Event;

/// <summary>
/// The event screen's other settings tab.
/// </summary>
public class OthersTabViewModel : PropertyChangedNotification
{
}
