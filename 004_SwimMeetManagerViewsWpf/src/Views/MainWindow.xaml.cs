/*
 * Main window; ViewModel is looked up through GetViewModel on every read.
 */
using SwimMeetManager.Views.Wpf.ViewModels;

namespace SwimMeetManager.Views.Wpf.Views;

public partial class MainWindow : Window
{
    public MainViewModel ViewModel => this.GetViewModel<MainViewModel>();

    public MainWindow()
    {
        InitializeComponent();
    }
}
