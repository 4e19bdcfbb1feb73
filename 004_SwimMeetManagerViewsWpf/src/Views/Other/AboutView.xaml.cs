/*
 * Window code-behind that loads its XAML, then closes the window whenever its view model raises
 * RequestClose.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Other;

namespace SwimMeetManager.Views.Wpf.Views.Other;

public partial class AboutView : System.Windows.Window
{
    public AboutViewModel ViewModel => this.GetViewModel<AboutViewModel>();

    public AboutView()
    {
        InitializeComponent();
        ViewModel.RequestClose += Close;
    }
}
