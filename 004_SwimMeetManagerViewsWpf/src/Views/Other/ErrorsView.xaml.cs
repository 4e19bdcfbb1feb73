/*
 * Window code-behind whose constructor only loads the XAML. ViewModel fetches the typed view model
 * through GetViewModel on each access.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Other;

namespace SwimMeetManager.Views.Wpf.Views.Other;

public partial class ErrorsView : System.Windows.Window
{
    public ErrorsViewModel ViewModel => this.GetViewModel<ErrorsViewModel>();
    public ErrorsView() => InitializeComponent();
}
