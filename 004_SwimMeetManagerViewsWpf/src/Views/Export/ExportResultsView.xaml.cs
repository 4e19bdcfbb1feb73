/*
 * Results export window; each read of ViewModel looks its view model up through GetViewModel,
 * nothing cached.
 */
using SwimMeetManager.Views.Wpf.ViewModels.Export;

namespace SwimMeetManager.Views.Wpf.Views.Export;

public partial class ExportResultsView : Window
{
    public ExportResultsViewModel ViewModel => this.GetViewModel<ExportResultsViewModel>();

    public ExportResultsView()
    {
        InitializeComponent();
    }
}
