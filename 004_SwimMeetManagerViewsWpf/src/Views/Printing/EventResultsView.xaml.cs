/*
 * Print window code-behind that loads its XAML and exposes a typed view model. It wires no close
 * handling.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Printing;

namespace SwimMeetManager.Views.Wpf.Views.Printing;

public partial class EventResultsView : System.Windows.Window
{
    public EventResultsViewModel ViewModel => this.GetViewModel<EventResultsViewModel>();
    public EventResultsView() => InitializeComponent();
}
