using SwimMeetManager.Views.Wpf.ViewModels.Export;

namespace SwimMeetManager.Views.Wpf.Views.Export;

/// <summary>
/// Runs the view model's export when shown and closes when it ends. Closing before the end only
/// cancels the export (the view model's OnClosing).
/// </summary>
public partial class ExportProgressView : Window
{
    public ExportProgressViewModel ViewModel => this.GetViewModel<ExportProgressViewModel>();

    public ExportProgressView()
    {
        InitializeComponent();
        ViewModel.RequestClose += Close;
        Closing += OnWindowClosing;
        Loaded += OnLoaded;
    }

    /// <summary>
    /// The export's error, when it failed.
    /// </summary>
    public Exception? Error { get; private set; }

    private async void OnLoaded(object sender, RoutedEventArgs e)
    {
        try
        {
            await ViewModel.StartExportAsync();
        }
        catch (Exception ex)
        {
            // A failed export reports no end: the window closes without asking the view model.
            Error = ex;
            Closing -= OnWindowClosing;
            Close();
        }
    }

    private void OnWindowClosing(object? sender, CancelEventArgs e)
    {
        ViewModel.OnClosing(e);
    }

    private void OnCancelClicked(object sender, RoutedEventArgs e)
    {
        Close();
    }
}
