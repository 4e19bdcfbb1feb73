/*
 * Window code-behind that wires the view model's close request and keyboard shortcuts once the
 * XAML is loaded.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels;
using System.Windows;

namespace SwimMeetManager.Views.Wpf.Views;

public partial class EntryView : Window
{
  public EntryViewModel ViewModel => this.GetViewModel<EntryViewModel>();

  public EntryView()
  {
    InitializeComponent();
    ViewModel.RequestClose += Close;

    this.RegisterKeyShortcuts(ViewModel);
  }
}
