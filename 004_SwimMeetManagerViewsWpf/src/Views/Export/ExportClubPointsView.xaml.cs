/*
 * Window that loads its XAML for exporting club points and exposes a typed view model, which is
 * looked up again on every ViewModel read.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Export;
using System.Windows;

namespace SwimMeetManager.Views.Wpf.Views.Export;

public partial class ExportClubPointsView : Window
{
    public ExportClubPointsViewModel ViewModel => this.GetViewModel<ExportClubPointsViewModel>();

    public ExportClubPointsView()
    {
        InitializeComponent();
    }
}
