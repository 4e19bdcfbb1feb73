using DataModel;

namespace SwimMeetManager.Views.Wpf.ViewModels.Event;

/// <summary>
/// The event screen's limits tab: the event's limit (how many heats or competitors go on, or none;
/// whether only final A counts) and its reserves limits. A print limit of -1 prints every reserve.
/// </summary>
public class LimitsTabViewModel : PropertyChangedNotification
{
    public LimitType LimitType
    {
        get => GetValue<LimitType>(() => LimitType);
        set => SetValue<LimitType>(() => LimitType, value);
    }

    [Range(0, 9999, ErrorMessage = "Hodnota musí být v rozmezí 0 - 9999")]
    public decimal LimitValue
    {
        get => GetValue<decimal>(() => LimitValue);
        set => SetValue<decimal>(() => LimitValue, value);
    }

    public bool OnlyFinalA
    {
        get => GetValue<bool>(() => OnlyFinalA);
        set => SetValue<bool>(() => OnlyFinalA, value);
    }

    [Range(0, 9999, ErrorMessage = "Hodnota musí být v rozmezí 0 - 9999")]
    public int ReservesLimit
    {
        get => GetValue<int>(() => ReservesLimit);
        set => SetValue<int>(() => ReservesLimit, value);
    }

    [Range(-1, 9999, ErrorMessage = "Hodnota musí být v rozmezí -1 - 9999")]
    public int ReservesPrintLimit
    {
        get => GetValue<int>(() => ReservesPrintLimit);
        set => SetValue<int>(() => ReservesPrintLimit, value);
    }
}
