using DataModel;

namespace SwimMeetManager.Views.Wpf.ViewModels.Event;

/// <summary>
/// The event screen's other settings tab: duration (minutes), split length (0 takes the distance's
/// or the competition's), cursor start position, the jackpot (gap in seconds behind the heat
/// winner) and the event's status (created, seeded, finished).
/// </summary>
public class OthersTabViewModel : PropertyChangedNotification
{
    [Range(0, 1440, ErrorMessage = "Hodnota musí být v rozmezí 0 - 1440 minut")]
    public int Duration
    {
        get => GetValue<int>(() => Duration);
        set => SetValue<int>(() => Duration, value);
    }

    [Range(0, 9999, ErrorMessage = "Hodnota musí být v rozmezí 0 - 9999")]
    public int SplitLength
    {
        get => GetValue<int>(() => SplitLength);
        set => SetValue<int>(() => SplitLength, value);
    }

    [Range(0, 9999, ErrorMessage = "Hodnota musí být v rozmezí 0 - 9999")]
    public int CursorStartPosition
    {
        get => GetValue<int>(() => CursorStartPosition);
        set => SetValue<int>(() => CursorStartPosition, value);
    }

    public bool JackpotEnabled
    {
        get => GetValue<bool>(() => JackpotEnabled);
        set => SetValue<bool>(() => JackpotEnabled, value);
    }

    [Range(0, 9999, ErrorMessage = "Hodnota musí být v rozmezí 0 - 9999")]
    public decimal JackpotGap
    {
        get => GetValue<decimal>(() => JackpotGap);
        set => SetValue<decimal>(() => JackpotGap, value);
    }

    public EventStatus EventStatus
    {
        get => GetValue<EventStatus>(() => EventStatus);
        set => SetValue<EventStatus>(() => EventStatus, value);
    }
}
