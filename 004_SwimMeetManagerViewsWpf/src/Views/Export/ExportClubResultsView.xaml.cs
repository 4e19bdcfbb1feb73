/*
 * Window for exporting club results that only loads its XAML and exposes a typed view model, which
 * is resolved anew each time ViewModel is read.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Export;
using System.Windows;

namespace SwimMeetManager.Views.Wpf.Views.Export;

public partial class ExportClubResultsView : Window
{
    public ExportClubResultsViewModel ViewModel => this.GetViewModel<ExportClubResultsViewModel>();

    public ExportClubResultsView()
    {
        InitializeComponent();
    }
}
