/*
 * Print window code-behind that only loads its XAML and exposes its view model through
 * GetViewModel.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Printing;

namespace SwimMeetManager.Views.Wpf.Views.Printing;

public partial class RefereesView : System.Windows.Window
{
    public RefereesViewModel ViewModel => this.GetViewModel<RefereesViewModel>();
    public RefereesView() => InitializeComponent();
}
