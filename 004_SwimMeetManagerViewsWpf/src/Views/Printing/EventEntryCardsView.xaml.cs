/*
 * Print window code-behind: loading the XAML is the constructor's only step, and ViewModel fetches
 * the typed view model on demand.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Printing;

namespace SwimMeetManager.Views.Wpf.Views.Printing;

public partial class EventEntryCardsView : System.Windows.Window
{
    public EventEntryCardsViewModel ViewModel => this.GetViewModel<EventEntryCardsViewModel>();
    public EventEntryCardsView() => InitializeComponent();
}
