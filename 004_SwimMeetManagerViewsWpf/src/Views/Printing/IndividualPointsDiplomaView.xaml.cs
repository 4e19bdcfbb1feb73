/*
 * Print window code-behind whose constructor only loads the XAML. ViewModel calls GetViewModel
 * again on every read.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Printing;

namespace SwimMeetManager.Views.Wpf.Views.Printing;

public partial class IndividualPointsDiplomaView : System.Windows.Window
{
    public IndividualPointsDiplomaViewModel ViewModel => this.GetViewModel<IndividualPointsDiplomaViewModel>();
    public IndividualPointsDiplomaView() => InitializeComponent();
}
