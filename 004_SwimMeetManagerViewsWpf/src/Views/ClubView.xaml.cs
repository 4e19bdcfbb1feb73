/*
 * Window code-behind that hooks its view model's RequestClose to Close and registers the view
 * model's shortcuts on this window.
 */
using System.Windows;
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels;

namespace SwimMeetManager.Views.Wpf.Views;

public partial class ClubView : Window
{
  public ClubViewModel ViewModel => this.GetViewModel<ClubViewModel>();

  public ClubView()
  {
    InitializeComponent();
    ViewModel.RequestClose += Close;
    
    this.RegisterKeyShortcuts(ViewModel);
  }
}
