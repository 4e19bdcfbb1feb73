/*
 * Window code-behind for a view model from the Event namespace, wired for closing and keyboard
 * shortcuts after InitializeComponent.
 */
using System.Windows;
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Event;

namespace SwimMeetManager.Views.Wpf.Views;

public partial class EventView : Window
{
  public EventViewModel ViewModel => this.GetViewModel<EventViewModel>();

  public EventView()
  {
    InitializeComponent();
    ViewModel.RequestClose += Close;

    this.RegisterKeyShortcuts(ViewModel);
  }
}
