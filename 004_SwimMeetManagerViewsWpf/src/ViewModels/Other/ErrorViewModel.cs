/*
 * Holds an error's message and detail text as bindable properties for display.
 */
namespace SwimMeetManager.Views.Wpf.ViewModels.Other;

public class ErrorViewModel : ViewModelBase
{
    public string Message
    {
        get => GetValue<string>(() => Message);
        set => SetValue(() => Message, value);
    }

    public string Detail
    {
        get => GetValue<string>(() => Detail);
        set => SetValue(() => Detail, value);
    }
}
