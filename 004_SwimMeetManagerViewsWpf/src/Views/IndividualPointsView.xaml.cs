/*
 * Window code-behind that, after loading its XAML, lets the view model close the window and
 * registers the view model's keyboard shortcuts.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels;
using System.Windows;

namespace SwimMeetManager.Views.Wpf.Views;

public partial class IndividualPointsView : Window
{
  public IndividualPointsViewModel ViewModel => this.GetViewModel<IndividualPointsViewModel>();

  public IndividualPointsView()
  {
    InitializeComponent();
    ViewModel.RequestClose += Close;

    this.RegisterKeyShortcuts(ViewModel);
  }
}
