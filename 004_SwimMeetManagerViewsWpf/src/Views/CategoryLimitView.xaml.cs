/*
 * Window code-behind that loads its XAML, then wires its view model's close request and keyboard
 * shortcuts.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels;
using System.Windows;

namespace SwimMeetManager.Views.Wpf.Views;

/// <summary>
/// Interaction logic for CategoryLimitView.xaml
/// </summary>
public partial class CategoryLimitView : Window
{

  public CategoryLimitViewModel ViewModel => this.GetViewModel<CategoryLimitViewModel>();

  public CategoryLimitView()
  {
    InitializeComponent();
    // Raising RequestClose from the view model calls this window's Close.
    ViewModel.RequestClose += Close;

    this.RegisterKeyShortcuts(ViewModel);
  }

}
