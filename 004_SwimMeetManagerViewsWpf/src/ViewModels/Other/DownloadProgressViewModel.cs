/*
 * Holds bindable state for a download progress display: a title, numeric progress with its text,
 * and a flag for progress of unknown extent.
 */
namespace SwimMeetManager.Views.Wpf.ViewModels.Other;

public class DownloadProgressViewModel : ViewModelBase
{
    public string Title
    {
        get => GetValue<string>(() => Title);
        set => SetValue(() => Title, value);
    }

    public int Progress
    {
        get => GetValue<int>(() => Progress);
        set => SetValue(() => Progress, value);
    }

    public string ProgressText
    {
        get => GetValue<string>(() => ProgressText);
        set => SetValue(() => ProgressText, value);
    }

    public bool IsIndeterminate
    {
        get => GetValue<bool>(() => IsIndeterminate);
        set => SetValue(() => IsIndeterminate, value);
    }
}
