/*
 * Window that hosts a web view for its view model. The constructor gives the view model the
 * dispatcher and the webView control, then starts the web view. Closing the window is reported to
 * the view model. Toolbar buttons, F11 and a grid that can be dragged handle minimizing,
 * maximizing, hiding the toolbar and moving the window.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.OnlineResults;
using System;
using System.ComponentModel;
using System.Windows;
using System.Windows.Input;

namespace SwimMeetManager.Views.Wpf.Views;

public partial class OnlineResultsView : Window
{
  public OnlineResultsViewModel ViewModel => this.GetViewModel<OnlineResultsViewModel>();

  public OnlineResultsView()
  {
    InitializeComponent();
    ViewModel.Dispatcher = Dispatcher;

    Closing += OnWindowClosing;

    ViewModel.RequestClose += Close;
    // Assigned before InitializeWebView is called, so initialization works with the webView
    // control created by the XAML.
    ViewModel.WebView = webView;
    ViewModel.InitializeWebView();

    this.RegisterKeyShortcuts(ViewModel);
  }

  private void OnWindowClosing(object sender, CancelEventArgs e)
  {
    ViewModel.OnCloseRequested();
  }

  protected override void OnClosing(CancelEventArgs e)
  {
    base.OnClosing(e);
    // base.OnClosing raises the Closing event, so OnWindowClosing runs once before it is detached
    // here.
    Closing -= OnWindowClosing;
  }

  protected override void OnKeyDown(KeyEventArgs e)
  {
    base.OnKeyDown(e);

    if (e.Key == Key.F11)
    {
      // When the toolbar is visible, it is collapsed and the window is maximized. When the toolbar
      // is hidden, it is shown again and the window state is left unchanged.
      var isFullscreen = toolBarGrid.Visibility == Visibility.Visible;
      toolBarGrid.Visibility = isFullscreen ? Visibility.Collapsed : Visibility.Visible;
      if (isFullscreen) WindowState = WindowState.Maximized;
    }
  }

  // Upravení tlačítka maximalizace při změně stavu
  protected override void OnStateChanged(EventArgs e)
  {
    base.OnStateChanged(e);
    maximizeButton.Content = WindowState == WindowState.Maximized ? "🗗" : "🗖";
    maximizeButton.ToolTip = WindowState == WindowState.Maximized ? "Obnovit" : "Maximalizovat";
  }

  private void OnMinimizeClicked(object sender, RoutedEventArgs e)
  {
    WindowState = WindowState.Minimized;
  }

  private void OnMaximizeClicked(object sender, RoutedEventArgs e)
  {
    WindowState = WindowState == WindowState.Maximized ? WindowState.Normal : WindowState.Maximized;
  }

  private void OnCloseClicked(object sender, RoutedEventArgs e)
  {
    Close();
  }

  private void Grid_PreviewMouseLeftButtonDown(object sender, MouseButtonEventArgs e)
  {
    // A double click toggles between maximized and normal. Any other press starts DragMove, so
    // this grid serves as the window's drag area.
    if (e.LeftButton == MouseButtonState.Pressed && e.ClickCount == 2)
    {
      // Dvojklik - maximalizovat/obnovit
      WindowState = WindowState == WindowState.Maximized
            ? WindowState.Normal
            : WindowState.Maximized;
    }
    else
    {
      // Táhnutí okna
      DragMove();
    }
  }
}
