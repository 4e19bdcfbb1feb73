/*
 * Window code-behind that hooks Close to the view model's RequestClose and registers the view
 * model's key shortcuts.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels;
using System.Windows;

namespace SwimMeetManager.Views.Wpf.Views;

public partial class HeatView : Window
{
  public HeatViewModel ViewModel => this.GetViewModel<HeatViewModel>();

  public HeatView()
  {
    InitializeComponent();
    ViewModel.RequestClose += Close;

    this.RegisterKeyShortcuts(ViewModel);
  }
}
