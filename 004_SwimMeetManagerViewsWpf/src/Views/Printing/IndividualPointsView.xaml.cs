/*
 * Print window code-behind that loads its XAML and exposes its view model. It registers no events
 * or key shortcuts.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Printing;

namespace SwimMeetManager.Views.Wpf.Views.Printing;

public partial class IndividualPointsView : System.Windows.Window
{
    public IndividualPointsViewModel ViewModel => this.GetViewModel<IndividualPointsViewModel>();
    public IndividualPointsView() => InitializeComponent();
}
