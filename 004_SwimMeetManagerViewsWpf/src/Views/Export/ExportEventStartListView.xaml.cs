/*
 * Event start list export window; each read of ViewModel looks its view model up through
 * GetViewModel.
 */
using SwimMeetManager.Views.Wpf.ViewModels.Export;

namespace SwimMeetManager.Views.Wpf.Views.Export;

public partial class ExportEventStartListView : Window
{
    public ExportEventStartListViewModel ViewModel => this.GetViewModel<ExportEventStartListViewModel>();

    public ExportEventStartListView()
    {
        InitializeComponent();
    }
}
