using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels;
using System.Windows;

namespace SwimMeetManager.Views.Wpf.Views;

public partial class RecordsView : Window
{
  /// <summary>
  /// Resolved again on every access rather than stored in a field.
  /// </summary>
  public RecordsViewModel ViewModel => this.GetViewModel<RecordsViewModel>();

  public RecordsView()
  {
    InitializeComponent();
    ViewModel.RequestClose += Close;

    this.RegisterKeyShortcuts(ViewModel);
  }

}
