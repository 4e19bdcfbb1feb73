/*
 * Event results export window; each read of ViewModel looks its view model up through
 * GetViewModel.
 */
using SwimMeetManager.Views.Wpf.ViewModels.Export;

namespace SwimMeetManager.Views.Wpf.Views.Export;

public partial class ExportEventResultsView : Window
{
    public ExportEventResultsViewModel ViewModel => this.GetViewModel<ExportEventResultsViewModel>();

    public ExportEventResultsView()
    {
        InitializeComponent();
    }
}
