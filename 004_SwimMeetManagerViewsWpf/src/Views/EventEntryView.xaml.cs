/*
 * Window code-behind whose view model closes it through RequestClose and supplies the keyboard
 * shortcuts registered on it.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels;
using System.Windows;

namespace SwimMeetManager.Views.Wpf.Views;

public partial class EventEntryView : Window
{
  public EventEntryViewModel ViewModel => this.GetViewModel<EventEntryViewModel>();

  public EventEntryView()
  {
    InitializeComponent();
    ViewModel.RequestClose += Close;

    this.RegisterKeyShortcuts(ViewModel);
  }
}
