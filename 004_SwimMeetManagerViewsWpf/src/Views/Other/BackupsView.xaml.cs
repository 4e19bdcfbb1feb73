/*
 * Window code-behind that loads its XAML, closes on the view model's RequestClose and registers
 * key shortcuts for that view model.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Other;

namespace SwimMeetManager.Views.Wpf.Views.Other;

public partial class BackupsView : System.Windows.Window
{
    public BackupsViewModel ViewModel => this.GetViewModel<BackupsViewModel>();

    public BackupsView()
    {
        InitializeComponent();
        ViewModel.RequestClose += Close;
        this.RegisterKeyShortcuts(ViewModel);
    }
}
