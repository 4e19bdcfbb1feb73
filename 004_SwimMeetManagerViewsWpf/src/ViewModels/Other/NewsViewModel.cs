/*
 * Holds a news HTML string for a view to show.
 */
namespace SwimMeetManager.Views.Wpf.ViewModels.Other;

public class NewsViewModel : ViewModelBase
{
    public string Html
    {
        get => GetValue(() => Html);
        set => SetValue(() => Html, value);
    }

}
