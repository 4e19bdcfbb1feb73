/*
 * Shows the current and latest version numbers together with release notes HTML. OpenWebCommand
 * opens Url through the operating system shell.
 */
using System.Diagnostics;

namespace SwimMeetManager.Views.Wpf.ViewModels.Other;

public class ReleaseNotesViewModel : ViewModelBase
{
    public ReleaseNotesViewModel()
    {
        OpenWebCommand = new RelayCommand(o =>
        {
            // UseShellExecute must be true so a web address opens in its default handler rather
            // than being started as an executable. On .NET Core this setting defaults to false.
            Process.Start(new ProcessStartInfo(Url) { UseShellExecute = true });
        });
    }

    public RelayCommand OpenWebCommand { get; }

    public string CurrentVersion
    {
        get => GetValue(() => CurrentVersion);
        set => SetValue(() => CurrentVersion, value);
    }

    public string LastVersion
    {
        get => GetValue(() => LastVersion);
        set => SetValue(() => LastVersion, value);
    }

    public string ReleaseNotesHtml
    {
        get => GetValue(() => ReleaseNotesHtml);
        set => SetValue(() => ReleaseNotesHtml, value);
    }

    public string Url
    {
        get => GetValue(() => Url);
        set => SetValue(() => Url, value);
    }

    public override bool IsValid { get => true; }
}
