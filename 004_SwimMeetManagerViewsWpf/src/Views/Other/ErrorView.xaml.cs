/*
 * Window code-behind that only loads its XAML and exposes a typed view model. It subscribes to no
 * view model events.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Other;

namespace SwimMeetManager.Views.Wpf.Views.Other;

public partial class ErrorView : System.Windows.Window
{
    public ErrorViewModel ViewModel => this.GetViewModel<ErrorViewModel>();
    public ErrorView() => InitializeComponent();
}
