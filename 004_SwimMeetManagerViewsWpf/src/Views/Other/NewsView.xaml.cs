/*
 * News window that loads its XAML, lets its view model close it through RequestClose, and
 * registers that view model's key shortcuts.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Other;
using System.Windows;

namespace SwimMeetManager.Views.Wpf.Views.Other;

public partial class NewsView : Window
{
    public NewsViewModel ViewModel => this.GetViewModel<NewsViewModel>();

    public NewsView()
    {
        InitializeComponent();
        ViewModel.RequestClose += Close;

        this.RegisterKeyShortcuts(ViewModel);
    }
}
