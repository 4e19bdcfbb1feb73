/*
 * Settings window that loads its XAML, closes when the view model raises RequestClose, and
 * registers key shortcuts for that view model.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Other;
using System.Windows;

namespace SwimMeetManager.Views.Wpf.Views.Other;

public partial class SettingsView : Window
{
    public SettingsViewModel ViewModel => this.GetViewModel<SettingsViewModel>();

    public SettingsView()
    {
        InitializeComponent();
        ViewModel.RequestClose += Close;

        this.RegisterKeyShortcuts(ViewModel);
    }
}
