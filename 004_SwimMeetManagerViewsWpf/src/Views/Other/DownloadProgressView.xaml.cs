/*
 * Window code-behind that loads its XAML and closes itself when its view model raises
 * RequestClose. It registers no key shortcuts.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Other;

namespace SwimMeetManager.Views.Wpf.Views.Other;

public partial class DownloadProgressView : System.Windows.Window
{
    public DownloadProgressViewModel ViewModel => this.GetViewModel<DownloadProgressViewModel>();

    public DownloadProgressView()
    {
        InitializeComponent();
        ViewModel.RequestClose += Close;
    }
}
