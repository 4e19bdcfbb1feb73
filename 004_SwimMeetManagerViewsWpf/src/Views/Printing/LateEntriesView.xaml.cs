/*
 * Print window code-behind: the constructor only loads the XAML, and ViewModel returns the typed
 * view model via GetViewModel.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Printing;

namespace SwimMeetManager.Views.Wpf.Views.Printing;

public partial class LateEntriesView : System.Windows.Window
{
    public LateEntriesViewModel ViewModel => this.GetViewModel<LateEntriesViewModel>();
    public LateEntriesView() => InitializeComponent();
}
