/*
 * Strokes window that loads its XAML, closes on its view model's RequestClose, and registers the
 * key shortcuts of that view model.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Other;
using System.Windows;

namespace SwimMeetManager.Views.Wpf.Views.Other;

public partial class StrokesView : Window
{
    public StrokesViewModel ViewModel => this.GetViewModel<StrokesViewModel>();

    public StrokesView()
    {
        InitializeComponent();
        ViewModel.RequestClose += Close;

        this.RegisterKeyShortcuts(ViewModel);
    }
}
