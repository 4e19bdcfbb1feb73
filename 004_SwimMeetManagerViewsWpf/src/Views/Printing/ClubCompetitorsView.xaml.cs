/*
 * Code-behind for the club competitors window that loads its XAML layout and exposes its view
 * model through a typed property.
 */
using System.Windows;

using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Printing;

namespace SwimMeetManager.Views.Wpf.Views.Printing
{
    public partial class ClubCompetitorsView : Window
    {
        /// <summary>
        /// Fetched again on every read, never stored.
        /// </summary>
        public ClubCompetitorsViewModel ViewModel => this.GetViewModel<ClubCompetitorsViewModel>();

        public ClubCompetitorsView()
        {
            InitializeComponent();
        }
    }
}
