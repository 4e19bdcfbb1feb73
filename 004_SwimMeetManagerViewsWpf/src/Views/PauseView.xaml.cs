using System.Windows;
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels;

namespace SwimMeetManager.Views.Wpf.Views;

public partial class PauseView : Window
{
  public PauseViewModel ViewModel => this.GetViewModel<PauseViewModel>();

  public PauseView()
  {
    InitializeComponent();
    // Raising RequestClose in the view model closes this window.
    ViewModel.RequestClose += Close;

    this.RegisterKeyShortcuts(ViewModel);
  }
}
