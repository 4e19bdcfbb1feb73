/*
 * Points selection window that, after loading its XAML, wires the view model's RequestClose to
 * Close and registers that view model's key shortcuts.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Other;
using System.Windows;

namespace SwimMeetManager.Views.Wpf.Views.Other;

public partial class PointsSelectionView : Window
{
    public PointsSelectionViewModel ViewModel => this.GetViewModel<PointsSelectionViewModel>();

    public PointsSelectionView()
    {
        InitializeComponent();
        ViewModel.RequestClose += Close;

        this.RegisterKeyShortcuts(ViewModel);
    }
}
