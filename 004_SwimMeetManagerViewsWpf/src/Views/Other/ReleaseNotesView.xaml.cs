/*
 * Release notes window that loads its XAML and closes itself whenever its view model raises
 * RequestClose, with no key shortcuts registered.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Other;
using System.Windows;

namespace SwimMeetManager.Views.Wpf.Views.Other;

public partial class ReleaseNotesView : Window
{
    public ReleaseNotesViewModel ViewModel => this.GetViewModel<ReleaseNotesViewModel>();

    public ReleaseNotesView()
    {
        InitializeComponent();
        ViewModel.RequestClose += Close;
    }
}
