/*
 * Window code-behind that, once its XAML is loaded, closes when the view model raises RequestClose
 * and takes its keyboard shortcuts from that view model.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels;
using System.Windows;

namespace SwimMeetManager.Views.Wpf.Views;

/// <summary>
/// Interaction logic for CompetitorView.xaml
/// </summary>
public partial class CompetitorView : Window
{

  public CompetitorViewModel ViewModel => this.GetViewModel<CompetitorViewModel>();

  public CompetitorView()
  {
    InitializeComponent();
    ViewModel.RequestClose += Close;

    this.RegisterKeyShortcuts(ViewModel);
  }

}
