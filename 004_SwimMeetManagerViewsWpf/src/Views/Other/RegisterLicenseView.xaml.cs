/*
 * License registration window that loads its XAML and closes when its view model raises
 * RequestClose; it registers no key shortcuts.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Other;

using System.Windows;

namespace SwimMeetManager.Views.Wpf.Views.Other;

public partial class RegisterLicenseView : Window
{
    public RegisterLicenseViewModel ViewModel => this.GetViewModel<RegisterLicenseViewModel>();

    public RegisterLicenseView()
    {
        InitializeComponent();
        ViewModel.RequestClose += Close;
    }
}
