/*
 * Print window code-behind: loading the XAML is the constructor's only step, and ViewModel is
 * re-fetched on each access.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Printing;

namespace SwimMeetManager.Views.Wpf.Views.Printing;

public partial class PlacedSummaryView : System.Windows.Window
{
    public PlacedSummaryViewModel ViewModel => this.GetViewModel<PlacedSummaryViewModel>();
    public PlacedSummaryView() => InitializeComponent();
}
