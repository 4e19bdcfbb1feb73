/*
 * Code-behind for the sub-position window that loads its XAML, then hooks its view model's close
 * request and key shortcuts.
 */
using System.Windows;

using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels;

namespace SwimMeetManager.Views.Wpf.Views
{
    public partial class SubPositionView : Window
    {
        public SubPositionViewModel ViewModel => this.GetViewModel<SubPositionViewModel>();

        public SubPositionView()
        {
            InitializeComponent();
            // When the view model raises RequestClose, this window closes without any reference to
            // the view.
            ViewModel.RequestClose += Close;
            this.RegisterKeyShortcuts(ViewModel);
        }
    }
}
