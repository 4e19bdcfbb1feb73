/*
 * Composes the event editor from four tab view models and mirrors the event tab's validity into
 * its own IsValid each time that tab raises IsValidChanged; only EventTab is wired to IsValid
 * here.
 */
using SwimMeetManager.Views.Wpf.ViewModels.Event;

namespace SwimMeetManager.Views.Wpf.ViewModels.Event;

public class EventViewModel : ViewModelBase
{
    public EventTabViewModel EventTab { get; } = new EventTabViewModel();
    public LimitsTabViewModel LimitsTab { get; } = new LimitsTabViewModel();
    public PrintTabViewModel PrintTab { get; } = new PrintTabViewModel();
    public OthersTabViewModel OthersTab { get; } = new OthersTabViewModel();

    public EventViewModel()
    {
        EventTab.IsValidChanged += (s, e) =>
        {
            IsValid = EventTab.IsValid;
        };
    }
}
