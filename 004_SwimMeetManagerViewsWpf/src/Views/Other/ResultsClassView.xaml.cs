/*
 * Results class window that loads its XAML, closes itself on the view model's RequestClose, and
 * registers that view model's keyboard shortcuts.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Other;
using System.Windows;

namespace SwimMeetManager.Views.Wpf.Views.Other;

public partial class ResultClassView : Window
{
    public ResultsClassViewModel ViewModel => this.GetViewModel<ResultsClassViewModel>();

    public ResultClassView()
    {
        InitializeComponent();
        ViewModel.RequestClose += Close;

        this.RegisterKeyShortcuts(ViewModel);
    }
}
