/*
 * Warnings window for imported entries that loads its XAML and lets its view model close it.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Other;
using System.Windows;

namespace SwimMeetManager.Views.Wpf.Views.Other;

public partial class ImportEntriesWarningsView : Window
{
    public ImportEntriesWarningsViewModel ViewModel => this.GetViewModel<ImportEntriesWarningsViewModel>();

    public ImportEntriesWarningsView()
    {
        InitializeComponent();
        // Close is hooked as the handler, so each RequestClose raised by the view model closes
        // this window.
        ViewModel.RequestClose += Close;
    }
}
