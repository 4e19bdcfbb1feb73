/*
 * Window for removing reserves that loads its XAML, closes when its view model raises
 * RequestClose, and registers that view model's key shortcuts.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Other;
using System.Windows;

namespace SwimMeetManager.Views.Wpf.Views.Other;

public partial class RemoveReservesView : Window
{
    public RemoveReservesViewModel ViewModel => this.GetViewModel<RemoveReservesViewModel>();

    public RemoveReservesView()
    {
        InitializeComponent();
        ViewModel.RequestClose += Close;

        this.RegisterKeyShortcuts(ViewModel);
    }
}
