/*
 * CSV event results export window; each read of ViewModel looks its view model up through
 * GetViewModel.
 */
using SwimMeetManager.Views.Wpf.ViewModels.Export;

namespace SwimMeetManager.Views.Wpf.Views.Export;

public partial class ExportCsvEventResultsView : Window
{
    public ExportCsvEventResultsViewModel ViewModel => this.GetViewModel<ExportCsvEventResultsViewModel>();

    public ExportCsvEventResultsView()
    {
        InitializeComponent();
    }
}
