using DataModel;

namespace SwimMeetManager.Views.Wpf.ViewModels.Event;

/// <summary>
/// The event screen's print settings tab: the event's own seeding and results print settings, which
/// the printing screens use under "Nastavení disciplín". The screen edits copies; OK stores them.
/// </summary>
public class PrintTabViewModel : PropertyChangedNotification
{
    public EventPrintSeedingSettings PrintSeedingSettings
    {
        get => GetValue<EventPrintSeedingSettings>(() => PrintSeedingSettings);
        set => SetValue<EventPrintSeedingSettings>(() => PrintSeedingSettings, value);
    }

    public EventPrintResultsSettings PrintResultsSettings
    {
        get => GetValue<EventPrintResultsSettings>(() => PrintResultsSettings);
        set => SetValue<EventPrintResultsSettings>(() => PrintResultsSettings, value);
    }
}
