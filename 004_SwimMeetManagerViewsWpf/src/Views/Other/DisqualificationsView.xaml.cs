/*
 * Window code-behind that hooks its view model's close request and key shortcuts once the XAML has
 * loaded.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Other;

namespace SwimMeetManager.Views.Wpf.Views.Other;

public partial class DisqualificationsView : System.Windows.Window
{
    public DisqualificationsViewModel ViewModel => this.GetViewModel<DisqualificationsViewModel>();

    public DisqualificationsView()
    {
        InitializeComponent();
        // Close takes no arguments, so RequestClose must be a parameterless delegate, and each
        // raise closes this window.
        ViewModel.RequestClose += Close;
        this.RegisterKeyShortcuts(ViewModel);
    }
}
