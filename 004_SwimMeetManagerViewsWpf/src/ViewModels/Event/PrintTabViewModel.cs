namespace SwimMeetManager.Views.Wpf.ViewModels.Event;

/// <summary>
/// The event screen's print settings tab.
/// </summary>
public class PrintTabViewModel : PropertyChangedNotification
{
}
