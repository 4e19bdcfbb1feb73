/*
 * Window code-behind that, after InitializeComponent, subscribes Close to the view model's
 * RequestClose and registers keyboard shortcuts.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels;
using System.Windows;

namespace SwimMeetManager.Views.Wpf.Views;

public partial class ClubPointsView : Window
{

  public ClubPointsViewModel ViewModel => this.GetViewModel<ClubPointsViewModel>();
  public ClubPointsView()
  {
    // Loads the XAML before ViewModel is first read.
    InitializeComponent();
    ViewModel.RequestClose += Close;

    this.RegisterKeyShortcuts(ViewModel);
  }
}
