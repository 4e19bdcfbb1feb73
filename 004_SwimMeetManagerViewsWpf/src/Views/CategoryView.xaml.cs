/*
 * Window code-behind that loads its XAML, then lets its view model close it and registers
 * shortcuts.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels;
using System.Windows;


namespace SwimMeetManager.Views.Wpf.Views;

public partial class CategoryView : Window
{
  /// <summary>
  /// Evaluated through GetViewModel on every read rather than stored in a field.
  /// </summary>
  public CategoryViewModel ViewModel => this.GetViewModel<CategoryViewModel>();

  public CategoryView()
  {
    InitializeComponent();
    ViewModel.RequestClose += Close;
    this.RegisterKeyShortcuts(ViewModel);
  }
}
