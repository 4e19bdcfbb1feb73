/*
 * Window code-behind that wires its view model's close request and key shortcuts after the XAML
 * loads.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Other;

namespace SwimMeetManager.Views.Wpf.Views.Other;

public partial class ClubsCounterView : System.Windows.Window
{
    /// <summary>
    /// Expression-bodied, so every read calls GetViewModel again instead of caching a reference.
    /// </summary>
    public ClubsCounterViewModel ViewModel => this.GetViewModel<ClubsCounterViewModel>();

    public ClubsCounterView()
    {
        InitializeComponent();
        ViewModel.RequestClose += Close;
        this.RegisterKeyShortcuts(ViewModel);
    }
}
