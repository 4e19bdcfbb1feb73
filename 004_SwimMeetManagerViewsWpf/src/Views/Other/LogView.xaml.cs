/*
 * Log window that loads its XAML and then hands both closing and keyboard shortcuts over to its
 * view model.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Other;
using System.Windows;

namespace SwimMeetManager.Views.Wpf.Views.Other;

public partial class LogView : Window
{
    public LogViewModel ViewModel => this.GetViewModel<LogViewModel>();

    public LogView()
    {
        InitializeComponent();
        // Raising RequestClose on the view model closes this window.
        ViewModel.RequestClose += Close;

        this.RegisterKeyShortcuts(ViewModel);
    }
}
