/*
 * Print window code-behind that loads its XAML and exposes its view model without caching it.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Printing;

namespace SwimMeetManager.Views.Wpf.Views.Printing;

public partial class SeedingView : System.Windows.Window
{
    public SeedingViewModel ViewModel => this.GetViewModel<SeedingViewModel>();
    public SeedingView() => InitializeComponent();
}
