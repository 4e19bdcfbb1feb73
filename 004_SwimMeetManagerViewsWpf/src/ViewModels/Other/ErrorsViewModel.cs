/*
 * Holds a headline message and a list of error lines for display.
 */
namespace SwimMeetManager.Views.Wpf.ViewModels.Other;

public class ErrorsViewModel : ViewModelBase
{
    public ObservableCollection<string> Errors { get; } = [];

    public string Message
    {
        get => GetValue<string>(() => Message);
        set => SetValue(() => Message, value);
    }
}
