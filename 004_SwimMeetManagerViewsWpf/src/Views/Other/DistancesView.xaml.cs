/*
 * Window code-behind that ties window closing and key shortcuts to its view model.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Other;

namespace SwimMeetManager.Views.Wpf.Views.Other;

public partial class DistancesView : System.Windows.Window
{
    public DistancesViewModel ViewModel => this.GetViewModel<DistancesViewModel>();

    public DistancesView()
    {
        // Runs first, so the window's XAML is loaded before the view model is read below.
        InitializeComponent();
        ViewModel.RequestClose += Close;
        this.RegisterKeyShortcuts(ViewModel);
    }
}
