/*
 * Code-behind for the disqualifications window that loads its XAML layout and exposes its view
 * model through a typed property.
 */
using System.Windows;

using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Printing;

namespace SwimMeetManager.Views.Wpf.Views.Printing
{
    public partial class DisqualificationsView : Window
    {
        /// <summary>
        /// Fetched again on every read, never stored.
        /// </summary>
        public DisqualificationsViewModel ViewModel => this.GetViewModel<DisqualificationsViewModel>();

        public DisqualificationsView()
        {
            InitializeComponent();
        }
    }
}
